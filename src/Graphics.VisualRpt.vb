Option Compare Text
Option Strict Off
Option Explicit On

Imports Northwoods.Go
Imports Northwoods.Go.Draw
Imports C1.Win.C1FlexGrid
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.ArrowDirection

Partial Module Graphics

    ''' <summary>
    ''' Read by the label, legend and title routines below; CurrentVRImage selects the per-image
    ''' entries.
    ''' </summary>
    Friend VisualOutput As VisualPrefInfo

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' N a m e :   ResetVRSettings
    '
    ' L a s t
    ' M o d i f i e d :   11/2/1999
    '
    ' Description:  This subroutine is used to initialize the VR settings
    '               to default values. It is called the first time the
    '               visual report form is loaded, from Form DataArrivals
    '               of the visual report form and from the Reset Button
    '               Click procedure of the VR Control Form.
    '
    ' Parameters:
    '
    '   Input:      None
    '   Output:     LocalUDT is reset to default values
    '
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Friend Sub ResetVRSettings(ByRef LocalUDT As VisualPrefInfo)


        ' In EXE_Mode a failing statement is skipped and the next one runs; in other modes the
        ' error goes to the caller.
        If EXE_Mode Then On Error Resume Next

            ' D e c l a r a t i o n s

        Dim Index As Integer
        Dim Start As Integer
        Dim NumBits As Integer
        Dim ColorMap As Single(,)
        Dim ColorMapIndex As Integer(,)
        Dim ColorMapUnits As Integer(,)


        LocalUDT.Initialize()

        LocalUDT.VRTitleX = -1
        LocalUDT.VRTitleY = -1
        LocalUDT.VRLegendX = -1
        LocalUDT.VRLegendY = -1
        LocalUDT.ShowTitle = True
        LocalUDT.ShowFilename = True
        LocalUDT.ShowScenarioName = True
        LocalUDT.ShowTime = False
        LocalUDT.ShowComment = False
        LocalUDT.ShowUnits = False
        LocalUDT.Digits = 2
        LocalUDT.UseClosedSymbols = WorkspacePref.UseClosedSymbols
        LocalUDT.UseClosedStyle = True
        LocalUDT.ShowWkspcSymbols = False
        LocalUDT.VRShowLinkedPipes = False
        LocalUDT.ShowBackgroundPicture = False
        LocalUDT.ShowGrid = False
        LocalUDT.AutoRefresh = True

        Start = 1
        NumBits = 1
        PutBit(Start, NumBits, LocalUDT.VRColorMapOptions)
        Start = 1
        NumBits = 3
        PutBit(Start, NumBits, LocalUDT.VRColorMapOptions)

        ReDim ColorMap(2, 1)
        ReDim ColorMapIndex(2, 1)
        ReDim ColorMapUnits(2, 1)

        ' Per-image arrays use indexes 0 to 2. Image 2 is the one that shows animation and the
        ' time.
        For Index = 0 To 2
            LocalUDT.VRColorMaps(Index) = 0
            LocalUDT.VRColorMapParam(Index) = 0
            LocalUDT.VRColorMapUnits(Index) = "None"
            LocalUDT.VRColorMapAbs(Index) = 0
            LocalUDT.NumPipeParams(Index) = 0
            LocalUDT.NumHTParams(Index) = 0
            LocalUDT.NumPipeSlurryParams(Index) = 0
            LocalUDT.NumPipeSizingParams(Index) = 0
            LocalUDT.NumForceParams(Index) = 0
            LocalUDT.NumJctParams(Index) = 0
            LocalUDT.NumPumpParams(Index) = 0
            LocalUDT.NumValveParams(Index) = 0
            LocalUDT.NumHEXParams(Index) = 0
            LocalUDT.NumReservoirParams(Index) = 0

        Next Index
        LocalUDT.VRParamFilter(0) = 1
        LocalUDT.VRParamFilter(1) = 0
        LocalUDT.MaxVRImages = 9999
        LocalUDT.AnimateOn = False
        LocalUDT.AnimateDataType = PipeAnimationTypeEnum.Absolute
        ' The time label sits 100 units to the right of the scale label, and both sit 12 down.
        LocalUDT.AnimateLabelScaleLocation = New PointF(512, 12)
        LocalUDT.AnimateLabelTimeLocation = New PointF(612, 12)
        LocalUDT.AnimateParameter = (transFilePipeEnum.transFilePipePressureStatic)
        ' The units follow the parameter set on the line above; change both together.
        LocalUDT.AnimateParameterUnits = ParameterData.PreferredUnits(transFilePipeEnum.transFilePipePressureStatic)
        LocalUDT.AnimatePipeTagsDisabled.Clear()
        LocalUDT.AnimatePipeThickness = 10
        LocalUDT.AnimateScaleMax = 0
        LocalUDT.AnimateScaleMin = 0
        LocalUDT.AnimateShowBorders = True
        LocalUDT.AnimateShowSmoothColors = False
        LocalUDT.AnimateAutoScale = True
        LocalUDT.AnimateJunctionSize = 10
        LocalUDT.AnimateJunctionLines = False
        ' Color.Empty means no background color, so the title uses TextColor instead of a color
        ' derived from the background.
        LocalUDT.VRBackColor = Color.Empty
        LocalUDT.AnimateUseInvertedScale = False

    End Sub

    Public Sub SetupVR()
        ' Only clears an error left in Err by earlier On Error Resume Next code; no settings are
        ' made.
        If (Not Err.Number = 0) Then Err.Clear()
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '
    ' N a m e :   TextColor
    ' P a r a m :
    '             Color Triplet to apply to the TextColor property of text field
    ' D e s c :   This function returns a Color Triplet, that is intended
    '             to be applied to the visual report text fields such as
    '             labels, annotations, titles and legends
    ' L a s t
    ' M o d i f i e d :   11/2/1999
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Function TextColor() As Color

        ' When VRBackColor is set, the title replaces this color with one derived from the
        ' background.
        Return WorkspacePref.JctLabelColor

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '
    ' N a m e :     UnLoadVRLabCtrls
    '
    ' D e s c :     Remove Visual Report Labels
    '
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Sub UnLoadVRLabCtrls()
        ' Any failure while clearing the labels is swallowed.
        Try
            FORMVisual.LBL_ObjText.Clear()

        Catch ex As Exception
        End Try
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' N a m e :      VRObjImgCtrl
    '
    ' Description:   Display visual report labels
    '
    ' Parameters:
    '
    '                Input:      ObjIndex - pipe/junction index
    '                            ScaleRatio - ratio between VR and workspace
    '                            UseColor - flag to indicate use of colormap
    '                            TimeStep - optional param for the time step
    '
    '
    '                Output:     None
    '
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Sub VRObjImgCtrl(ByVal ObjIndex As Integer, ByRef ScaleRatio As Single,
                            ByRef UseColor As Integer, Optional ByRef TimeStep As Integer = -1)


        ' Because errors are skipped in EXE_Mode, a failure part way through leaves the label
        ' partly built.
        If EXE_Mode Then On Error Resume Next

        ' D e c l a r a t i o n s

        Dim JctArrayIndex As Integer
        Dim LoopCounter As Integer
        Dim LabelType As Integer
        Dim LabelString(12) As String  ' s t r i n g _ i n d e x _ b a s e _ 0
        Dim NumLabelLines As Integer
        Dim PipeArrayIndex As Integer

        Dim VRIndex As Integer

        If ObjIndex < 0 Then
            LabelType = 1
            ' A negative ObjIndex names a pipe, and its magnitude is the pipe index: -7 is pipe 7.
            ' Zero and positive values name junctions. ObjIndex keeps its sign when it is passed
            ' to GetVisualLabelStrings.
            PipeArrayIndex = 0 - ObjIndex
            JctArrayIndex = 0
            VRIndex = PipeObj(PipeArrayIndex).VRIndex
        Else
            LabelType = 2
            PipeArrayIndex = 0
            JctArrayIndex = ObjIndex
            VRIndex = JctObj(JctArrayIndex).VRIndex
        End If


        ' An object with no label slot (negative VRIndex) is skipped before any label strings are
        ' built.
        If VRIndex >= 0 Then
            FORMVisual.LBL_ObjText.Item(VRIndex).Text = ""
        Else
            Exit Sub
        End If


        Call GetVisualLabelStrings(ObjIndex, LabelType, TimeStep, NumLabelLines, LabelString)

        ' The loop below appends to Text, so Text must be empty here, after the strings are built.
        FORMVisual.LBL_ObjText.Item(VRIndex).Text = ""


        FORMVisual.LBL_ObjText.Item(VRIndex).SCLabelText = ""
        FORMVisual.LBL_ObjText.Item(VRIndex).SCLabelColor = WorkspacePref.ClosedJctColor

        If NumLabelLines > 0 Then

            FormatObjLabel(FORMVisual.LBL_ObjText.Item(VRIndex), ScaleRatio, LabelType)

            ' UseColor is an Integer compared with True, which converts to -1. Only a value of -1
            ' turns on color-map coloring; passing 1 leaves the default text color. Only pipes get
            ' the color-map color, because junctions leave PipeArrayIndex at 0.
            If UseColor = True And PipeArrayIndex > 0 Then
                FORMVisual.LBL_ObjText.Item(VRIndex).TextColor = GetColorMapColor(PipeArrayIndex, True)
            End If


            For LoopCounter = 1 To NumLabelLines - 1
                FORMVisual.LBL_ObjText.Item(VRIndex).Text = FORMVisual.LBL_ObjText.Item(VRIndex).Text + LabelString(LoopCounter) + Chr(13) + Chr(10)
            Next LoopCounter

            FORMVisual.LBL_ObjText.Item(VRIndex).Text = FORMVisual.LBL_ObjText.Item(VRIndex).Text + LabelString(NumLabelLines)

        End If

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' N a m e :   ClearOutputWindows
    '
    ' Description:  This function clears all the text on the various
    '               output windows.
    '               It called when the user selects the New Model or
    '               Read Data menus or after every Solve for Transient
    '               Analysis or RunSCnew execution
    '
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Friend Sub ClearOutputWindows(ByRef CalledFromStart As Boolean,
                                  Optional ByRef ClearArchive As Boolean = True, Optional ByRef ConfirmClear As Boolean = False,
                                  Optional ByRef UserCancel As Boolean = False, Optional ByRef ResetStatusAndWksp As Boolean = False)


        If EXE_Mode Then On Error Resume Next

        ' D e c l a r a t i o n s

#If LIBRARY_CREATION = 0 Then
        Dim PipeIndex As Integer
        Dim JctIndex As Integer
#End If

        ' UserCancel is ByRef so the caller learns of the cancel. Returning here leaves all output
        ' untouched.
        If ConfirmClear Then
            UserCancel = UserCancelCheck(False, CalledFromStart)
            If UserCancel = True Then
                Exit Sub
            End If
        End If

        ' Solver arrays, the warning level and the linked-pipe colors are cleared on every call
        ' that passes the confirmation, including the just-loaded case below.
        EraseSolverArrays()

        FORMOutput.ClearWarningLevel()

        Call ShowLinkPipesInColor(0, False)

        ' The visual report is cleared only when there is no output, the output was not just
        ' loaded, and the call is not from the start path. The child archive is cleared only when
        ' both NeedToCheckChildOutput and ClearArchive ask for it.
        If Not OutputData.IsThereOutput And OutputData.JustLoaded = False And Not CalledFromStart Then
            ClearVR()
            If OutputData.NeedToCheckChildOutput And ClearArchive Then
                ScenarioMgr.ClearCurrentArchive(True)
                OutputData.NeedToCheckChildOutput = False
            End If
            FORMOutput.ShowLabelDirections(True)
        End If

        If Not CalledFromStart > 0 Then

            ClearModelStatus(True)
            If Not CalledFromStart Then GraphicsChange = True

            SetModelStatus(False, False, True)

        End If

        ' A model just loaded without output only loses its JustLoaded flag. Archives, cost
        ' amounts and output windows are left alone in that case.
        If OutputData.IsThereOutput = False And OutputData.JustLoaded = True Then

            OutputData.JustLoaded = False

        Else
            OutputData.JustLoaded = False
            OutputData.IsThereOutput = False
            If CalledFromStart Then
                ' The archive call gets False from the start path and True otherwise; ClearArchive
                ' can suppress it in both cases.
                If ClearArchive Then
                    ScenarioMgr.ClearCurrentArchive(False)
                End If
            Else
                If ClearArchive Then
                    ScenarioMgr.ClearCurrentArchive(True)
                End If
            End If
            OutputData.NeedToCheckChildOutput = False
#If LIBRARY_CREATION = 0 Then
            ' Pipe and junction arrays are used from index 1, so index 0 is not reset.
            For PipeIndex = 1 To MaxPipeIndex

                With PipeObj(PipeIndex)
                    .ResetCostTypeAmounts(False, objtypesEnum.objtypePipe)
                    .ResetCostTypeAmounts(False, objtypesEnum.objtypeAddLoss)
                End With

            Next PipeIndex

            For JctIndex = 1 To MaxJctIndex

                With JctObj(JctIndex)
                    Call .ResetCostTypeAmounts(False)
                End With

            Next JctIndex
#End If
            FORMOutput.ClearFormOutputCtrls(0)
            ClearOutputDependentWindows()

            ' Status is set again only on request, this time with CalledFromStart as its first
            ' argument.
            If ResetStatusAndWksp = True Then
                SetModelStatus(CalledFromStart, False, True)
            End If

        End If

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' N a m e :   LoadVisualReportImages
    '
    ' Parameters: None
    '
    ' Description:  This sub is called when the user clicks the visual
    '               report button and indirectly, when the new VR is
    '               called from the VR Control Form
    '
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Sub LoadVisualReportImages()

        Dim lastUsedIndex As Integer

        ' Only the highest junction index is recorded. Pipes do not add to it, and no images are
        ' created here.
        lastUsedIndex = MaxJctIndex

        FORMVisual.MaxImageControlIndex = lastUsedIndex

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' N a m e :   ChangeVisualReportLabelVisibility
    ' Param:   Action     -  Boolean flag to indicate visibility action
    '                        true - show labels     false - hides labels
    '
    ' Descrip:   This function is used to set visibility of visual
    '            report labels
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Friend Sub ChangeVisualReportLabelVisibility(ByRef Action As Boolean)


        ' D e c l a r a t i o n s
        Dim PipeLabelIndex As Integer
        Dim JunctionLabelIndex As Integer
        Dim HTLabelIndex As Integer
        Dim CurrentVRImage As Integer


        ' The title follows Action only when at least one title part is enabled. This test must
        ' match the one in PlaceVRTitleTextOnDiagram.
        If VisualOutput.ShowTitle = True Or VisualOutput.ShowFilename = True Or VisualOutput.ShowScenarioName Or VRShowTime() Then
            FORMVisual.LBL_Title.Visible = Action
        End If

        CurrentVRImage = VisualOutput.CurrentVRImage

        If VisualOutput.ShowUnits Then ' users enabled units

            PipeLabelIndex = Output_Mod.NumUnitsInVR(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe, CurrentVRImage)
            JunctionLabelIndex = Output_Mod.NumUnitsInVR(VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, CurrentVRImage)
            HTLabelIndex = Output_Mod.NumUnitsInVR(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT, CurrentVRImage)
            HTLabelIndex = HTLabelIndex + Output_Mod.NumUnitsInVR(VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry, CurrentVRImage)
            HTLabelIndex = HTLabelIndex + Output_Mod.NumUnitsInVR(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing, CurrentVRImage)
            HTLabelIndex = HTLabelIndex + Output_Mod.NumUnitsInVR(VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, CurrentVRImage)
            HTLabelIndex = HTLabelIndex + Output_Mod.NumUnitsInVR(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpSmry, CurrentVRImage)
            HTLabelIndex = HTLabelIndex + Output_Mod.NumUnitsInVR(VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveSmry, CurrentVRImage)
            HTLabelIndex = HTLabelIndex + Output_Mod.NumUnitsInVR(VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankSmry, CurrentVRImage)
            HTLabelIndex = HTLabelIndex + Output_Mod.NumUnitsInVR(VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexSmry, CurrentVRImage)
        Else
            PipeLabelIndex = 0
            JunctionLabelIndex = 0
            HTLabelIndex = 0
        End If


        ' Printable is reset on every call but Visible is not. When neither units nor a color-map
        ' legend apply, the legend keeps its previous visibility and does not print.
        FORMVisual.PIC_Legend.Printable = False
        ' The unit counts are only tested for a sum above zero, so all that matters is whether any
        ' unit label shows. A color map counts only when the current image has one and bit 3 of
        ' VRColorMapOptions is set.
        If PipeLabelIndex + JunctionLabelIndex + HTLabelIndex > 0 Or (VisualOutput.VRColorMaps(CurrentVRImage) > 0 And GetBit(3, VisualOutput.VRColorMapOptions)) Then
            FORMVisual.PIC_Legend.Visible = Action

            FORMVisual.PIC_Legend.Printable = Action
        End If

        ' This runs after the test above, so the animated image 2 always hides the legend,
        ' whatever Action is.
        If VisualOutput.CurrentVRImage = 2 And VisualOutput.AnimateOn Then
            FORMVisual.PIC_Legend.Visible = False
        End If

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' N a m e :   DrawCurveOnGraph
    '
    ' Param:   LocalGraph     - Points at the graph that you want to draw the curve on
    '          curvetype      - Indicates the type of curve to be drawn
    '                           Types of curves include linear (y = mx +b)
    '                            logarithmic (y = a * ln(x) + b), exponential (y = ae^bx),
    '                            power (y = cx^b) and 2nd order polynomial
    '                            (y = a + bx + cx^2)
    '          NumConstants   - NumConstants is the number of constants that are passed to
    '                           this function.  For example linear equations have two
    '                           constants. A second order polynomials only use 3 constants
    '          LocalConst     -  is an array of constants used to draw the curve.
    '                           The second dimension of LocalConst indicates the particular
    '                           curve.
    '                           Example y = a + bx + cx^2
    '                           In this case LocalConst(0,Curve#) refers to "a";
    '                           LocalConst(1,Curve#) refers to "b" and LocalConst(2,Curve#)
    '                           refers to "c"
    '           xMax         -  The variable xMax is the maximum value, in the points ...
    '                           ...... drawn for the curve
    '           XMin         - XMin is the the minimum value, in the points drawn for ...
    '                           ...... the curve. (For the Gard graph XMin is set to 0.26
    '                           points.
    '           NumPoints     - NumPoints is the number of points that are used to draw
    '                           this curve
    '           IsOverlay     - IsOverlay determines if this curve is drawn on
    '                           another curve
    '           EndOfCurve    - The variable EndOfCurve is the end of the curve point
    '          SeriesName     - series names to identify series in exported chart
    '
    ' Descrip: This is a wrapper function, to draw a curve on a graph.  Graph
    '          rendering is critical to the visual reports.  So, this wrapper
    '          function allows to quickly evaluate different graph applications.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub DrawCurveOnGraph(ByVal LocalGraph As AFTGraph, ByVal curvetype As curvefittypeEnums,
       ByVal NumConstants As Integer, ByVal LocalConst() As Single, ByRef xMax As Single,
       ByRef XMin As Single, ByRef NumPoints As Integer, Optional ByVal IsOverlay As Boolean = False,
       Optional EndOfCurve As Single = 0, Optional ByVal SeriesName As String = "")

        ' wrapper function to allow to test an additional graph application
        LocalGraph.DrawCurve(curvetype, NumConstants, LocalConst, xMax, XMin, NumPoints, IsOverlay, EndOfCurve, SeriesName)

    End Sub

    ' creates the numeric format
    Friend Function GraphNumberFormat(ByRef GraphVal As Object) As String

        Select Case GraphVal
            ' The first matching Case wins, so the thresholds must stay in descending order. 1234
            ' uses "###,###,##0" and shows 1,234; 2.5 uses "#0.0"; 0.25 uses "#0.00"; 0.003 uses
            ' "0.00E-00". Zero and every negative value fall through to "0", so negative values
            ' lose their decimals.
            Case Is >= 10
                Return "###,###,##0"
            Case Is >= 1
                Return "#0.0"
            Case Is >= 0.1
                Return "#0.00"
            Case Is > 0
                Return "0.00E-00"
            Case Else
                Return "0"
        End Select

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' N a m e :   DrawXYDataOnGraph
    '
    ' Paramters:  LocalGraph    -  instance of AFTGraph
    '             RawData       -  metadata table used for input datd
    '             YColumn       -  defines the yColumn that is graph
    '             IsOverlay     - boolean to determine if overlay curve
    '             XFactor       -  factor which x values are adjusted
    '             YFactor       -  factor which y values are adjusted
    '             SeriesName    - Series name for exported series in exported chart
    '
    ' Descrip:    This function is a wrapper function to the drawXYData method
    '             of AFTGraph, to display the X / Y data on the curve
    '
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub DrawXYDataOnGraph(ByVal LocalGraph As AFTGraph, ByVal LocalRawData As RawDataSet,
                                 Optional YColumn As Integer = 1, Optional IsOverlay As Boolean = False,
                                 Optional XFactor As Single = 1.0, Optional YFactor As Single = 1.0,
                                 Optional SeriesName As String = "")

        LocalGraph.DrawXYData(LocalRawData, YColumn, IsOverlay, XFactor, YFactor, SeriesName)

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' N a m e :    VRAnnotationDelete
    '
    '
    ' D e s c :    Deletes the annotation from the Visual
    '              Report and from the workspace
    '
    '
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Friend Sub VRAnnotationDelete()

        If EXE_Mode Then On Error Resume Next

        ' D e c l a r a t i o n s

        Dim StrMessage As String
        Dim AnnotationIndex As Integer


        AnnotationIndex = FORMVisual.getAnnotationIndex()

        ' An index of 0 means no annotation is selected, and nothing is done.
        If AnnotationIndex = 0 Then
            ' (1/11/2005  closes CQ#1817, CQ#1472)

            Exit Sub
        End If

        With AnnotationMgr
            ' Only annotations owned by the visual report are deleted here. Workspace annotations
            ' get a message, and an annotation with any other owner is left alone without a
            ' message.
            If .Annotation(AnnotationIndex).OwnerForm = WindowFormEnum.diagramVisual Then

                Call .SwitchAndDeleteAnnotation(AnnotationIndex, False, True)

                Call .HideHandles(WindowFormEnum.diagramVisual)

                ' A pending EraseOutputRequired state is kept; any other state becomes not-saved
                ' without erasing output.
                If ModelSavedFlag <> ModelSaveFlagEnum.ModelNotSavedEraseOutputRequired Then _
                    ModelSavedFlag = ModelSaveFlagEnum.ModelNotSavedDoNotEraseOutput

                Call FORMVisual.ClearAnnotationIndex()

                Exit Sub
            End If

            If .Annotation(AnnotationIndex).OwnerForm = WindowFormEnum.diagramWorkspace Then

                StrMessage = "This annotation cannot be deleted on the Visual " & _
                             "Report because it is a Workspace annotation " & _
                             "You can only delete this annotation on the " & _
                             "Workspace."

                Call ShowMessage(StrMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing)

                Exit Sub
            End If

        End With
    End Sub

    Friend Function VRShowTime() As Boolean



        ' All three conditions must hold: ShowTime is on, the analysis is transient XTS, and image
        ' 2 is shown.
        If VisualOutput.ShowTime And _
           FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And _
           VisualOutput.CurrentVRImage = 2 Then

            VRShowTime = True

        Else
            VRShowTime = False
        End If

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' N a m e :   PlaceVRTitleTextOnDiagram
    '
    '
    ' D e s c :   Sets the Title, Filename, Scenario and time text on the
    '             VR. Format information is stored for copy and paste
    '
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Sub PlaceVRTitleTextOnDiagram()


        ' D e c l a r a t i o n s
        Dim LocalZoom As Single
        Dim TitleObject As GoRENVEVIAText
        Dim strTitle As String

        LocalZoom = FORMVisual.Zoom
        TitleObject = FORMVisual.LBL_Title

        strTitle = ""

        If VisualOutput.ShowTitle Then
            strTitle = OutputData.Title
        End If

        If VisualOutput.ShowFilename Then
            ' Each part after the first non-empty one starts on a new line, so an empty title adds
            ' no blank first line.
            If Not String.IsNullOrEmpty(strTitle) Then strTitle += vbNewLine
            strTitle += ProjectPathName
        End If

        If VisualOutput.ShowScenarioName Then
            If Not String.IsNullOrEmpty(strTitle) Then strTitle += vbNewLine
            strTitle += ScenarioMgr.CurrentPathName
        End If

        If VRShowTime() Then
            If Not String.IsNullOrEmpty(strTitle) Then strTitle += vbNewLine
            strTitle += FORMOutput.CurrentTimeText(FORMVisual.CurrentStep, True)
        End If

        With TitleObject
            .Text = strTitle
            .Font = VisualOutput.TitleFont
            ' This is the same test as in ChangeVisualReportLabelVisibility. When any part is
            ' enabled, the title shows even if its text came out empty.
            If VisualOutput.ShowTitle = True Or VisualOutput.ShowFilename = True Or _
               VisualOutput.ShowScenarioName Or VRShowTime() Then
                .TextColor = TextColor()
                If Not VisualOutput.VRBackColor.IsEmpty Then
                    .TextColor = Workspace_Mod.JunctionImages.IdealTextColor(VisualOutput.VRBackColor)
                End If
                .Visible = True

            Else

                .Visible = False
            End If
        End With
    End Sub

    '*****************************************************************
    '*  Subroutine to process User Confirmation selected for       *
    '*  when Solve and ARPScenarios actions are initiated.         *
    '*                                                             *
    '*  Written on: 06/05/2017                                     *
    '*****************************************************************
    Friend Function UserCancelCheck(Optional ByRef IgnoreIsThereOutput As Boolean = False,
                                    Optional CalledFromStart As Boolean = False) As Boolean

        UserCancelCheck = False
        ' Local Variable Declaration
        Dim StrMessage As String = ""

        ' Nothing is asked unless the ConfirmClearOutput preference is on. With current output, or
        ' IgnoreIsThereOutput, the message covers the current scenario, and CalledFromStart picks
        ' the wording without children. Otherwise descendant scenarios are scanned for output.
        If (OutputData.IsThereOutput Or IgnoreIsThereOutput) And GeneralPref.ConfirmClearOutput Then

            If CalledFromStart Then
                ' if only confirm if we will be clearing the current scenario - if outputData.isThereOutput
                If IsAutomatedSizingUsedAny() Then
                    StrMessage = "This action will clear all output and automated sizing results and delete the output file for the current scenario. Do you want to continue the action?"
                Else
                    StrMessage = "This action will clear all results on the Output window and delete the output file for the current scenario. Do you want to continue the action?"
                End If
            Else
                ' If only confirm for child scenario that will be cleared returm TRUE
                If IsAutomatedSizingUsedAny() Then
                    StrMessage = "This action will clear all output and automated sizing results and delete the output file for the current scenario and any children. Do you want to continue the action?"
                Else
                    StrMessage = "This action will clear all results on the Output window and delete the output file for the current scenario and any children. Do you want to continue the action?"
                End If
            End If

        ElseIf GeneralPref.ConfirmClearOutput Then

            With ScenarioMgr

                ' Scenarios are numbered from 1. The scan stops at the first descendant that has
                ' output.
                For ChildScenarioIndex As Integer = 1 To .NumScenarios
                    If .IsScenarioADescendantOf(.Scenario(ChildScenarioIndex).FullPath, .Scenario(.CurrentNumber).FullPath) Then
                        ' Child scenario is a descendant of current scenario
                        If .Scenario(ChildScenarioIndex).IsThereOutputDataAvailable() Then
                            StrMessage = "One or more child scenarios has output results. This action will clear the results for ALL children. Do you want to continue the action?"
                            Exit For
                        End If
                    End If
                Next
            End With

        End If

        ' With no message, no dialog is shown and the function returns False, so the caller goes
        ' ahead.
        If StrMessage.Length > 0 Then 'Then prompt user for confirmation
            Dim FORMRadioButton As New General_RadioButtons_Form

            With FORMRadioButton
                .ShowHelp = False
                .ShowRemember = True
                .CHK_RememberSelection.Text = "Always Clear the Results Without Asking In the Future"

                .NumOptions = 0
                .LBL_GeneralOptions.Text = StrMessage
                .Text = "Confirmation"
                .ArrangeForm(False)

                FORMRadioButton.ShowDialog()

                If FORMRadioButton.DialogResult = System.Windows.Forms.DialogResult.OK Then
                    ' OK with the remember box checked turns confirmation off for later calls. Any
                    ' result other than OK counts as a cancel.
                    GeneralPref.ConfirmClearOutput = Not IsCheckBoxChecked(.CHK_RememberSelection)

                Else
                    ' User Canceled Action
                    UserCancelCheck = True
                End If

            End With
            FORMRadioButton.Dispose()

        End If

    End Function

    Friend Function GetTwipsPerPixelX() As Double
        ' The fixed 15 is 1440 twips per inch at 96 pixels per inch; other display scaling is not
        ' read. For example, 300 twips give 20 pixels.
        Return 15
    End Function

    Friend Function GetTwipsPerPixelY() As Double
        ' Same fixed value as the X axis.
        Return 15
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' converts the twips to pixels X.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Function ConvertTwipsToPixelsX(ByVal X As Double) As Double

        ConvertTwipsToPixelsX = X / GetTwipsPerPixelX()

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' converts the twips to pixels Y value
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Function ConvertTwipsToPixelsY(ByVal Y As Double) As Double
        Return Y / GetTwipsPerPixelY()
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' converts the pixels to Twips -  X
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Function ConvertPixelsToTwipsX(ByVal X As Double) As Double

        ConvertPixelsToTwipsX = X * GetTwipsPerPixelX()

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' converts the point token form of the pixels to twips - Y value
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Function ConvertPixelsToTwipsY(ByVal Y As Double) As Double

        ConvertPixelsToTwipsY = Y * GetTwipsPerPixelY()

    End Function

    Friend Function ConvertFromPixelsUserX(ByVal X As Double, ByVal ScaleLeft As Double, ByVal ScaleWidth As Double, ByVal OriginalWidthInPixels As Integer) As Double
        ' Maps a pixel offset into the user scale. With ScaleLeft 100 and ScaleWidth 1000 over 500
        ' pixels, pixel 250 becomes 600. A width of 0 pixels gives infinity or NaN rather than an
        ' error, since the math is done in Double.
        Return (X * ScaleWidth / OriginalWidthInPixels) + ScaleLeft
    End Function

    Friend Function ConvertFromPixelsUserY(ByVal Y As Double, ByVal ScaleTop As Double, ByVal ScaleHeight As Double, ByVal OriginalHeightInPixels As Integer) As Double
        Return (Y * ScaleHeight / OriginalHeightInPixels) + ScaleTop
    End Function

    Friend Function ConvertToPixelsUserWidth(ByVal X As Double, ByVal ScaleWidth As Double, ByVal OriginalWidthInPixels As Integer) As Double
        ' Converts a size only, with no offset. With ScaleWidth 1000 over 500 pixels, 300 units
        ' become 150 pixels. A ScaleWidth of 0 gives infinity or NaN rather than an error.
        Return X / (ScaleWidth / OriginalWidthInPixels)
    End Function

    Friend Function ConvertToPixelsUserHeight(ByVal Y As Double, ByVal ScaleHeight As Double, ByVal OriginalHeightInPixels As Integer) As Double
        Return Y / (ScaleHeight / OriginalHeightInPixels)
    End Function

    ''' <summary>
    ''' Changes the size of an image preserving hight quality.
    ''' </summary>
    ''' <param name="image">Image to resize.</param>
    ''' <param name="NewSize">New size.</param>
    Friend Function ResizeImage(ByVal image As System.Drawing.Image, ByVal NewSize As System.Drawing.Size, Optional ByVal InterpolationMode As Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic, Optional PreserveAspectRatio As Boolean = True) As System.Drawing.Image
        Dim newWidth As Integer
        Dim newHeight As Integer
        ' The smaller ratio is used so the result fits inside NewSize. 800x600 into 400x400 gives
        ' ratios 0.5 and 0.667, so the result is 400x300. The result is not padded out to NewSize.
        If PreserveAspectRatio Then
            Dim originalWidth As Integer = image.Width
            Dim originalHeight As Integer = image.Height
            Dim percentWidth As Single = CSng(NewSize.Width) / CSng(originalWidth)
            Dim percentHeight As Single = CSng(NewSize.Height) / CSng(originalHeight)
            Dim percent As Single = If(percentHeight < percentWidth, percentHeight, percentWidth)
            newWidth = CInt(originalWidth * percent)
            newHeight = CInt(originalHeight * percent)
        Else
            newWidth = NewSize.Width
            newHeight = NewSize.Height
        End If
        ' A computed width or height of 0 makes the Bitmap constructor throw. The source image is
        ' neither changed nor disposed; the caller owns both images.
        Dim newImage As System.Drawing.Image = New Bitmap(newWidth, newHeight)

        Using graphicsHandle As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(newImage)
            graphicsHandle.InterpolationMode = InterpolationMode
            graphicsHandle.DrawImage(image, 0, 0, newWidth, newHeight)
        End Using

        Return newImage

    End Function

    ''' <summary>
    ''' Concantenates the two images adjacent to each other according to the arrow direction supplied
    ''' The direction specifies where to concatenate the second image revative to the first.
    ''' </summary>
    ''' <param name="FirstImage">Image to be first: left or top. </param>
    ''' <param name="SecondImage">Image to be second on left or bottom.</param>
    ''' <param name="Direction">Direction of where to concatenate the second image relative to the FirstImage.</param>
    ''' <param name="AdditionalBuffer">Additional space between the two images.</param>
    ''' <returns>The concatenated image.</returns>
    Friend Function ConcatenateTwoImages(ByVal FirstImage As Bitmap, ByVal SecondImage As Bitmap,
                                         ByVal Direction As ArrowDirection, Optional ByVal AdditionalBuffer As Integer = 0) As Bitmap
        Dim imgConcatenated As Bitmap
        Dim graphicsHandle As System.Drawing.Graphics

        ' according to the direction set the width or height of a new image. The include 1 pixel black line separator
        If Direction = Up Or Direction = Down Then
            ' The extra 1 pixel plus AdditionalBuffer is left undrawn between the images. For
            ' example, 100x50 and 80x40 stacked with a buffer of 5 give 100x96.
            imgConcatenated = New Bitmap(If(FirstImage.Width > SecondImage.Width, FirstImage.Width, SecondImage.Width), FirstImage.Height + SecondImage.Height + 1 + AdditionalBuffer)
        Else
            imgConcatenated = New Bitmap(FirstImage.Width + SecondImage.Width + 1 + AdditionalBuffer, If(FirstImage.Height > SecondImage.Height, FirstImage.Height, SecondImage.Height))
        End If

        graphicsHandle = System.Drawing.Graphics.FromImage(imgConcatenated)
        ' draw the images according to the concatantion direction
        Select Case Direction
            ' Up and Left place the second image at the top or left; Down and Right place the
            ' first image there.
            Case Up
                graphicsHandle.DrawImage(SecondImage, New Point(0, 0))
                graphicsHandle.DrawImage(FirstImage, New Point(0, SecondImage.Height + 1 + AdditionalBuffer))

            Case Down
                graphicsHandle.DrawImage(FirstImage, New Point(0, 0))
                graphicsHandle.DrawImage(SecondImage, New Point(0, FirstImage.Height + 1 + AdditionalBuffer))

            Case Left
                graphicsHandle.DrawImage(SecondImage, New Point(0, 0))
                graphicsHandle.DrawImage(FirstImage, New Point(SecondImage.Width + 1 + AdditionalBuffer, 0))

            Case Right
                graphicsHandle.DrawImage(FirstImage, New Point(0, 0))
                graphicsHandle.DrawImage(SecondImage, New Point(FirstImage.Width + 1 + AdditionalBuffer, 0))
        End Select

        graphicsHandle.Dispose()
        Return imgConcatenated
    End Function

    Public Sub ShowFormInControl(ByRef ctl As Control, ByRef frm As Form, ByVal dockStyle As DockStyle)
        ' Nothing happens if either argument is Nothing. Windows Forms refuses to add a top-level
        ' form to Controls, so TopLevel must be False before the Add below.
        If ctl IsNot Nothing AndAlso frm IsNot Nothing Then
            ' Set the Level TopLevel property to false to prevent the form from displaying separately form the control.
            frm.TopLevel = False
            ' Set the form border as none style
            frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            ' set docking either fill or top
            frm.Dock = dockStyle
            ' show the form
            frm.Visible = True
            ' Add it to the surounding container control
            ctl.Controls.Add(frm)
        End If
    End Sub


    ''' <summary>
    ''' Determines whether the grid is click in the valid row/col range and not outside of the the
    ''' grid end (within the filler region)
    ''' </summary>
    ''' <param name="grd">The grid that was clicked.</param>
    ''' <param name="MouseX">Mouse X position.</param>
    ''' <param name="MouseY">Mouse Y position.</param>
    ''' <returns>True when the click is inside the grid cells.</returns>
    Friend Function GridClickedInValidRegion(ByVal grd As AFTGrid, ByVal MouseX As Integer, ByVal MouseY As Integer) As Boolean
        ' Only the right and bottom edges of the last cell are checked, so clicks left of or above
        ' the cells still count as valid.
        Dim CellRect As System.Drawing.Rectangle

        With grd
            ' get the coordinate for the bottom right corner of the table
            CellRect = .GetCellRect(.Rows - 1, .Cols - 1)

            ' compare if the click were outside the end of bottom corner of the table.
            ' allows the ToolTip message removal even if clicking below the end or to the right of the table end

            If MouseX > CellRect.X + .ColWidth(.Cols - 1) Then Return False
            If MouseY > CellRect.Y + .RowHeight(.Rows - 1) Then Return False

        End With

        Return True
    End Function


    ''' <summary>
    ''' Allows to capture the image containing all Child controls
    ''' </summary>
    ''' <param name="Control">Control extension to use to capture the image.</param>
    ''' <returns>Bitmap image of a control.</returns>
    ''' <remarks>Doesn't capture transparency.</remarks>
    <Runtime.CompilerServices.Extension()>
    Friend Function CaptureControlAsImage(ByVal Control As System.Windows.Forms.Control) As Bitmap
        ' A control with zero width or height makes the Bitmap constructor throw. The returned
        ' bitmap belongs to the caller.
        Dim bmp As New System.Drawing.Bitmap(Control.Width, Control.Height)
        Control.DrawToBitmap(bmp, New Rectangle(0, 0, Control.Width, Control.Height))

        Return bmp
    End Function

    <Runtime.CompilerServices.Extension()>
    Friend Function DarkenImage(ByVal Image As Bitmap, Optional ByVal DarkenAmount As Integer = 50) As Bitmap
        ' The bitmap is changed in place and the same instance is returned, so a caller that needs
        ' the original must pass a copy.
        Dim bmData As Imaging.BitmapData = Image.LockBits(New Rectangle(0, 0, Image.Width, Image.Height),
                                                                     Drawing.Imaging.ImageLockMode.ReadWrite, Image.PixelFormat)
        Dim scan0 As IntPtr = bmData.Scan0
        Dim stride = bmData.Stride
        ' Stride is negative for bottom-up bitmaps, so its absolute value sizes the buffer. A 32
        ' bpp image 10 pixels wide and 5 rows high has a stride of 40 and needs 200 bytes.
        Dim stride2 As Integer = Math.Abs(stride)
        Dim bits As Integer = stride2 * Image.Height
        ' Using the System.Runtime.Interopservices namespace.
        Dim rgbValues(bits - 1) As Byte
        System.Runtime.InteropServices.Marshal.Copy(scan0, rgbValues, 0, bits)

        For counter As Integer = 0 To rgbValues.Length - 1
            If rgbValues(counter) >= DarkenAmount Then
                ' Each byte drops by DarkenAmount and stops at 0. With the default 50, 200 becomes
                ' 150 and 30 becomes 0. Every byte of every row is changed, including alpha bytes
                ' and row padding in formats that have them. A DarkenAmount above 255 sets every
                ' byte to 0. A negative one brightens instead and throws OverflowException once a
                ' byte would pass 255.
                rgbValues(counter) -= DarkenAmount
            Else
                rgbValues(counter) = 0
            End If
        Next

        ' Copy the RGB values back to the bitmap
        System.Runtime.InteropServices.Marshal.Copy(rgbValues, 0, scan0, bits)
        ' Unlock the bits.
        Image.UnlockBits(bmData)

        Return Image
    End Function

    <Runtime.CompilerServices.Extension()>
    Friend Sub ShowControlUndefinedIcon(ByVal Control As System.Windows.Forms.Control,
                                        Optional ByVal Direction As ArrowDirection = Right,
                                        Optional ByRef ToolTip As System.Windows.Forms.ToolTip = Nothing,
                                        Optional ByVal ToolTipMessage As String = "")
        If Control Is Nothing Then
            Exit Sub
        End If

        ' This Tag value marks the undefined icon. It must match the value in
        ' HideControlUndefinedIcon and the one passed to DisplayIconOnControl below.
        Const iconTag = -2147483647
        For Each ctrl As System.Windows.Forms.Control In Control.Controls
            ' Only direct children are searched, and a child whose Tag is Nothing never matches.
            If ctrl.Tag = iconTag Then
                ' if the control hasn't been shown yet make it visible and set tooltip
                ctrl.BackColor = Control.BackColor
                ctrl.Visible = True
                'set the icon ToolTip
                If ToolTip IsNot Nothing Then
                    ToolTip.SetToolTip(ctrl, ToolTipMessage)
                End If
                ' icon already created and added do nothing
                Exit Sub
            End If
        Next

        ' if not yet created add the icon to the control
        DisplayIconOnControl(Control, Direction, My.Resources.renvevia16_AnalysisSetup_Undefined, iconTag, ToolTip, ToolTipMessage)
    End Sub


    Friend Sub HideControlUndefinedIcon(ByVal Control As System.Windows.Forms.Control)
        If Control Is Nothing Then
            Exit Sub
        End If

        Const iconTag = -2147483647
        For Each ctrl As System.Windows.Forms.Control In Control.Controls
            ' Only the first child with the tag is hidden.
            If ctrl.Tag = iconTag Then
                ctrl.Visible = False
                Exit Sub
            End If
        Next
    End Sub

End Module
