' Builds the visual report overlay of output values on the network diagram, plus helpers for input
' units, color-map pipe colors, evenly spaced hue palettes, bitmap translucency and copying
' graphs. PlaceVRParameterValueTextOnDiagram opens the output file for the current analysis type
' and gathers one dictionary of selected values per output group. It hands the pipe list and then
' the junction list to MakeAllVRLabels, draws the legend, and closes the file. ChkInUnits and
' DispVRObjText take one signed object index: a negative value is a pipe whose number is its
' magnitude, and a positive value is a junction. GetColorMapColor reads the active color map from
' VisualOutput and falls back to the workspace pipe color whenever no rule applies.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Northwoods.Go
Imports System.Web
Imports System.Drawing.Imaging

Partial Module Graphics

    ''' <summary>
    ''' TimeStep is ByRef, so the caller gets back the step that was used: -1 for steady runs, or
    ''' the visual form's current step when an XTS transient call passes -1. CallFromRun only
    ''' reaches the steady junction group; every other group is always queried with True.
    ''' </summary>
    Public Sub PlaceVRParameterValueTextOnDiagram(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1, Optional ByVal CallFromRun As Boolean = True)
        Dim DiagramScaleFactor As Single
        Dim PipeColorIndex As Integer
        Dim PipeObjParamValuesAllDisplayed As Dictionary(Of Integer, Dictionary(Of Integer, String))
        Dim JunctionObjParamValuesAllDisplayed As Dictionary(Of Integer, Dictionary(Of Integer, String))
        Dim VRDisplayParamValues As List(Of Dictionary(Of Integer, Dictionary(Of Integer, String)))
        Dim VRDisplayParamValuesJct As List(Of Dictionary(Of Integer, Dictionary(Of Integer, String)))

        ' In EXE mode a failing step is skipped and the rest still run, so the diagram can end up
        ' with some label groups and not others.
        If EXE_Mode Then On Error Resume Next

        ' Analysis types other than steady and XTS transient skip both OpenFile and the TimeStep
        ' adjustment, but still reach CloseFile at the end.
        Select Case FORMMDI.AnalysisType
            Case GlobalDeclarations.analysisTypeEnum.analysisTypeSteady
                TransOutFile.OpenFile(True, -1, False)
                TimeStep = -1
            Case GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS
                TransOutFile.OpenFile(False, -1, False)
                If TimeStep = -1 Then
                    TimeStep = FORMVisual.CurrentStep
                End If
        End Select

        If OutputData.IsThereOutput = 0 Then
            SetModelStatus(False, False, True)
        End If

        ' Labels stay hidden while all groups and the legend are rebuilt, and are shown again only
        ' after the legend is placed.
        ChangeVisualReportLabelVisibility(False)

        Call SetupVR()

        DiagramScaleFactor = FORMVisual.Zoom

        Call FormatObjLabel(FORMVisual.LBL_ObjText.Item(0), DiagramScaleFactor, 1)

        ' When bit 2 of the color map options is set, -1 is passed to MakeAllVRLabels as the pipe
        ' color index; otherwise 0 is passed.
        If GetBit(2, VisualOutput.VRColorMapOptions) = 1 Then
            PipeColorIndex = -1
        Else
            PipeColorIndex = 0
        End If

        ' The list order is what MakeAllVRLabels receives: base pipe values first, then heat
        ' transfer, then slurry, then sizing output and pipe design requirements, each added only
        ' when its feature test passes.
        VRDisplayParamValues = New List(Of Dictionary(Of Integer, Dictionary(Of Integer, String)))

        PipeObjParamValuesAllDisplayed = GetAllSelectedPipeVRParamValues(objtypesEnum.objtypePipe, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe, TimeStep)
        VRDisplayParamValues.Add(PipeObjParamValuesAllDisplayed)

        If IsHeatTransferModeled() Then
            PipeObjParamValuesAllDisplayed = GetAllSelectedPipeVRParamValues(objtypesEnum.objtypePipe, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT, TimeStep)
            VRDisplayParamValues.Add(PipeObjParamValuesAllDisplayed)
        End If

        If SSLEnabled Then
            ' The slurry transient group is used only when XTS is enabled and the analysis is an
            ' XTS transient; an XTS-enabled steady run still takes the slurry output group.
            If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                PipeObjParamValuesAllDisplayed = GetAllSelectedPipeVRParamValues(objtypesEnum.objtypeSlurryTransient, VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry, TimeStep)
                VRDisplayParamValues.Add(PipeObjParamValuesAllDisplayed)
            Else
                PipeObjParamValuesAllDisplayed = GetAllSelectedPipeVRParamValues(objtypesEnum.objtypeSlurryOutput, VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry, TimeStep)
                VRDisplayParamValues.Add(PipeObjParamValuesAllDisplayed)
            End If
        End If

        If ANSEnabled Then
            PipeObjParamValuesAllDisplayed = GetAllSelectedPipeVRParamValues(objtypesEnum.objtypePipeOptOutput, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing, TimeStep)
            VRDisplayParamValues.Add(PipeObjParamValuesAllDisplayed)
            PipeObjParamValuesAllDisplayed = GetAllSelectedVRDesignRequirementValues(VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPipes)
            VRDisplayParamValues.Add(PipeObjParamValuesAllDisplayed)
        End If

        ' Pipes are labelled with True as the first argument and junctions later with False, both
        ' with the same scale factor and color index.
        Call MakeAllVRLabels(True, DiagramScaleFactor, PipeColorIndex, VRDisplayParamValues, -1)

        VRDisplayParamValuesJct = New List(Of Dictionary(Of Integer, Dictionary(Of Integer, String)))

        ' Both branches build junction groups in the same order: general junction, pump, valve,
        ' heat exchanger, tank. When ANS is enabled, a design requirement dictionary follows each
        ' of the first three; heat exchanger and tank never get one.
        If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            JunctionObjParamValuesAllDisplayed = GetAllSelectedJunctionVRParamValues(objtypesEnum.objtypeJctTransient, VisualReportControl_Form.OutputParamGroupEnum.paramGroupJctTransient, TimeStep, True)
            VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)

            If ANSEnabled Then
                JunctionObjParamValuesAllDisplayed = GetAllSelectedVRDesignRequirementValues(VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsJcts)
                VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)
            End If

            JunctionObjParamValuesAllDisplayed = GetAllSelectedJunctionVRParamValues(objtypesEnum.objtypePumpTransient, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpTransient, TimeStep, True)
            VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)

            If ANSEnabled Then
                JunctionObjParamValuesAllDisplayed = GetAllSelectedVRDesignRequirementValues(VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPmps)
                VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)
            End If

            JunctionObjParamValuesAllDisplayed = GetAllSelectedJunctionVRParamValues(objtypesEnum.objtypeValveTransient, VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveTransient, TimeStep, True)
            VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)

            If ANSEnabled Then
                JunctionObjParamValuesAllDisplayed = GetAllSelectedVRDesignRequirementValues(VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsValves)
                VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)
            End If

            JunctionObjParamValuesAllDisplayed = GetAllSelectedJunctionVRParamValues(objtypesEnum.objtypeHexTransient, VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexTransient, TimeStep, True)
            VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)
            JunctionObjParamValuesAllDisplayed = GetAllSelectedJunctionVRParamValues(objtypesEnum.objtypeTankTransient, VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankTransient, TimeStep, True)
            VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)
        Else
            JunctionObjParamValuesAllDisplayed = GetAllSelectedJunctionVRParamValues(objtypesEnum.objtypeJct, VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, TimeStep, CallFromRun)
            VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)

            If ANSEnabled Then
                JunctionObjParamValuesAllDisplayed = GetAllSelectedVRDesignRequirementValues(VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsJcts)
                VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)
            End If

            JunctionObjParamValuesAllDisplayed = GetAllSelectedJunctionVRParamValues(objtypesEnum.objtypePumpSummary, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpSmry, TimeStep, True)
            VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)

            If ANSEnabled Then
                JunctionObjParamValuesAllDisplayed = GetAllSelectedVRDesignRequirementValues(VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPmps)
                VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)
            End If

            JunctionObjParamValuesAllDisplayed = GetAllSelectedJunctionVRParamValues(objtypesEnum.objtypeValveSummary, VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveSmry, TimeStep, True)
            VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)

            If ANSEnabled Then
                JunctionObjParamValuesAllDisplayed = GetAllSelectedVRDesignRequirementValues(VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsValves)
                VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)
            End If
            JunctionObjParamValuesAllDisplayed = GetAllSelectedJunctionVRParamValues(objtypesEnum.objtypeHexSummary, VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexSmry, TimeStep, True)
            VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)
            JunctionObjParamValuesAllDisplayed = GetAllSelectedJunctionVRParamValues(objtypesEnum.objtypeTankSummary, VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankSmry, TimeStep, True)
            VRDisplayParamValuesJct.Add(JunctionObjParamValuesAllDisplayed)
        End If

        Call MakeAllVRLabels(False, DiagramScaleFactor, PipeColorIndex, VRDisplayParamValuesJct, -1)

        PlaceVRLegendTextOnDiagram()

        ChangeVisualReportLabelVisibility(True)

        ' The file is closed here even for analysis types that did not open it above.
        TransOutFile.CloseFile(False)

    End Sub

    ''' <summary>
    ''' Returns the input units of a pipe or junction item. For example, -5 reads PipeObj(5) and 5
    ''' reads JctObj(5). An index of 0 matches neither branch, so the function returns Nothing.
    ''' Unlisted item types return "None".
    ''' </summary>
    Public Function ChkInUnits(ByRef Object_Renamed As Integer, ByRef InType As Integer) As String

        Dim PipeIndex As Integer
        Dim JctIndex As Integer

        If Object_Renamed < 0 Then
            PipeIndex = -Object_Renamed
            JctIndex = 0
        Else
            PipeIndex = 0
            JctIndex = Object_Renamed
        End If

        If PipeIndex > 0 Then
            Select Case InType
                Case OutputItemsEnum.optLength
                    ChkInUnits = PipeObj(PipeIndex).LengthUnits
                Case OutputItemsEnum.optID
                    ChkInUnits = PipeObj(PipeIndex).IDUnits
                Case OutputItemsEnum.optElevation
                    ' Rectangular non-cylinder pipes report their first dimension units for this
                    ' item; all other geometries use the preferred 2D units.
                    If PipeObj(PipeIndex).Geometry = CodeBase.PipeGeometriesEnum.geomRectangNonCylinder Then
                        ChkInUnits = PipeObj(PipeIndex).NonCylinderDimension1Units
                    Else
                        ChkInUnits = ParameterData.PreferredUnits(UnitTypesEnum.utDim2D)
                    End If
                Case OutputItemsEnum.optAmbTemp
                    ChkInUnits = PipeObj(PipeIndex).AmbientTemperatureUnits
                Case Else
                    ChkInUnits = "None"
            End Select
        ElseIf JctIndex > 0 Then
            Select Case InType
                Case OutputItemsEnum.optElevationTank, OutputItemsEnum.optElevationTankJ
                    ' Tank junctions report their liquid elevation units; every other junction
                    ' type reports its own elevation units.
                    If JctObj(JctIndex).JctType = CodeBase.JunctionTypesEnum.TankType Then
                        ChkInUnits = JctObj(JctIndex).JTank.LiquidElevationUnits
                    Else
                        ChkInUnits = JctObj(JctIndex).ElevationUnits
                    End If
                Case Else
                    ChkInUnits = "None"
            End Select
        End If

    End Function

    ''' <summary>
    ''' Resets everything that depends on results: the visual report, the two graph menu items, and
    ''' every graph tab.
    ''' </summary>
    Public Sub ClearOutputDependentWindows()

        If EXE_Mode Then On Error Resume Next

        ClearVR()

        FORMMenus.tb_View_SelectGraphData.Enabled = False
        FORMMenus.tb_Options_CustomizeGraph.Enabled = False

        FormGraphTabber.ClearGraphs(True, True)

    End Sub

    ''' <summary>
    ''' Returns -1 (True) when any of bits 4, 1 or 2 of the object's ShowOnVR flags is set, and 0
    ''' otherwise. The bits are tested in that order and the first hit returns. An index of 0 falls
    ''' to the junction branch and reads JctObj(0).
    ''' </summary>
    Public Function DispVRObjText(ByRef ObjIndex As Integer) As Integer

        Dim UserObj As Integer = Nothing
        Dim Show As Boolean

        If EXE_Mode Then On Error Resume Next

        DispVRObjText = False

        Dim iObject As Integer
        If ObjIndex < 0 Then
            iObject = -ObjIndex
            UserObj = 0
        Else
            iObject = 0
            UserObj = ObjIndex
        End If
        If iObject > 0 Then
            Show = GetBit(4, PipeObj(iObject).ShowOnVR)

            If Show Then
                DispVRObjText = True
                Exit Function

            End If

            Show = GetBit(1, PipeObj(iObject).ShowOnVR)
            If Show Then
                DispVRObjText = True
                Exit Function

            End If

            Show = GetBit(2, PipeObj(iObject).ShowOnVR)
            If Show Then
                DispVRObjText = True
                Exit Function

            End If
        Else
            Show = GetBit(4, JctObj(UserObj).ShowOnVR)

            If Show Then
                DispVRObjText = True
                Exit Function

            End If

            Show = GetBit(1, JctObj(UserObj).ShowOnVR)
            If Show Then
                DispVRObjText = True
                Exit Function

            End If

            Show = GetBit(2, JctObj(UserObj).ShowOnVR)
            If Show Then
                DispVRObjText = True
                Exit Function

            End If
        End If

    End Function

    ''' <summary>
    ''' Picks the color for one pipe from the active color map image. An image of -1, or an image
    ''' with no rules, gives WorkspacePref.PipeColor.
    ''' </summary>
    Public Function GetColorMapColor(ByRef PipeIndex As Integer, Optional ByRef TimeStep As Integer = -1) As Color

        Dim PipeOutputVar As Single
        Dim OutputUnits As String
        Dim i As Integer
        Dim CurrentImage As Integer = 0

        CurrentImage = VisualOutput.CurrentVRImage

        If CurrentImage = -1 Then
            Return WorkspacePref.PipeColor
        End If

        If VisualOutput.VRColorMaps(CurrentImage) <= 0 Then
            Return WorkspacePref.PipeColor
        End If

        ' The array is sized to all pipes, but only the entry at PipeIndex is read after the call.
        Dim PipeArray(MaxPipeIndex) As Double

        OutputUnits = VisualOutput.VRColorMapUnits(CurrentImage)

        ' Image 0 passes True as the fifth argument and images 1 and 2 pass False. Any other image
        ' number leaves the array at zero, so the value tested is 0.
        If CurrentImage = 0 Then
            GetPipeOutputVars(PipeArray, VisualOutput.VRColorMapParam(CurrentImage), OutputUnits, PipeIndex, True, True, TimeStep, False, SpecialOutputFlagsEnum.ReportValue)
        ElseIf CurrentImage = 1 Then
            GetPipeOutputVars(PipeArray, VisualOutput.VRColorMapParam(CurrentImage), OutputUnits, PipeIndex, False, True, TimeStep, False, SpecialOutputFlagsEnum.ReportValue)
        ElseIf CurrentImage = 2 Then
            GetPipeOutputVars(PipeArray, VisualOutput.VRColorMapParam(CurrentImage), OutputUnits, PipeIndex, False, True, TimeStep, False, SpecialOutputFlagsEnum.ReportValue)
        End If

        ' A flag of -1 (VB True) makes the rules compare the magnitude, so a flow of -12 is tested
        ' as 12.
        If VisualOutput.VRColorMapAbs(CurrentImage) = -1 Then
            PipeOutputVar = System.Math.Abs(PipeArray(PipeIndex))
        Else
            PipeOutputVar = PipeArray(PipeIndex)
        End If

        ' Values at or below the special output threshold skip the rules entirely and get the
        ' default pipe color.
        If PipeOutputVar > GetSpecialOutputFlags(0, True) Then

            ' Rules are checked from 1 upward and the first match wins. For example, with rule 1
            ' "< 10" and rule 2 "< 20", the value 15 fails rule 1 and takes rule 2's color.
            ' Equality is an exact comparison on the Single value. Stored colors are OLE values
            ' converted with ColorTranslator.FromOle.
            For i = 1 To VisualOutput.VRColorMaps(CurrentImage)

                If VisualOutput.VRColorMapOper(CurrentImage, i) = RelationalOperators.StrictlyLessThan Then
                    If PipeOutputVar < VisualOutput.VRColorMapValue(CurrentImage, i) Then
                        Return ColorTranslator.FromOle(VisualOutput.VRColorMapColor(CurrentImage, i))
                    End If
                ElseIf VisualOutput.VRColorMapOper(CurrentImage, i) = RelationalOperators.LessThanOrEqual Then
                    If PipeOutputVar <= VisualOutput.VRColorMapValue(CurrentImage, i) Then
                        Return ColorTranslator.FromOle(VisualOutput.VRColorMapColor(CurrentImage, i))
                    End If
                ElseIf VisualOutput.VRColorMapOper(CurrentImage, i) = RelationalOperators.EqualTo Then
                    If PipeOutputVar = VisualOutput.VRColorMapValue(CurrentImage, i) Then
                        Return ColorTranslator.FromOle(VisualOutput.VRColorMapColor(CurrentImage, i))
                    End If
                ElseIf VisualOutput.VRColorMapOper(CurrentImage, i) = RelationalOperators.GreaterThanOrEqual Then
                    If PipeOutputVar >= VisualOutput.VRColorMapValue(CurrentImage, i) Then
                        Return ColorTranslator.FromOle(VisualOutput.VRColorMapColor(CurrentImage, i))
                    End If
                ElseIf VisualOutput.VRColorMapOper(CurrentImage, i) = RelationalOperators.StrictlyGreaterThan Then
                    If PipeOutputVar > VisualOutput.VRColorMapValue(CurrentImage, i) Then
                        Return ColorTranslator.FromOle(VisualOutput.VRColorMapColor(CurrentImage, i))
                    End If
                End If

            Next i

        End If

        Return WorkspacePref.PipeColor

    End Function

    ''' <summary>
    ''' Builds nColors hues spread over 0 to 160 at fixed saturation 240 and the given luminosity.
    ''' With 5 colors the step is 160 / 4 = 40, giving hues 0, 40, 80, 120 and 160. A count below 1
    ''' returns a single Color.Empty.
    ''' </summary>
    Friend Function GetNumberOfUniqueColors(ByVal nColors As Integer, Optional ByVal LuminosityBasis As Double = 120) As List(Of Color)
        Dim ColorOffset As Single
        Dim CurrentColor As AFTHSLColor
        Dim RetVal As New List(Of Color)
        If nColors < 1 Then
            RetVal.Add(Color.Empty)
            Return RetVal
        Else
            ' The count is capped at 161, which keeps the step at 1 or more. With a count of 1 the
            ' step divides by zero, but the only color made is the base one, which never uses the
            ' step.
            If nColors > 161 Then nColors = 161
            ColorOffset = 160.0# / (nColors - 1)
            For i As Integer = 0 To nColors - 1
                ' CurrentColor starts as Nothing, so the first call creates the base hue-0 color
                ' and each later call adds the step to it.
                CurrentColor = GetNextColorFromHueOffSet(CurrentColor, ColorOffset, LuminosityBasis)
                RetVal.Add(CurrentColor)
            Next
            Return RetVal
        End If
    End Function

    ''' <summary>
    ''' With no base color, returns a new color at hue 0, saturation 240 and the given luminosity,
    ''' with no offset applied. Otherwise adds the offset to the base color's hue and returns that
    ''' same object.
    ''' </summary>
    Friend Function GetNextColorFromHueOffSet(ByVal BaseColor As AFTHSLColor, ByVal HueOffset As Single, Optional ByVal LuminosityBasis As Double = 120) As AFTHSLColor
        If BaseColor Is Nothing Then
            BaseColor = New AFTHSLColor(0, 240, LuminosityBasis)
        Else
            BaseColor.Hue = BaseColor.Hue + HueOffset
        End If
        Return BaseColor
    End Function

    ''' <summary>
    ''' Changes the bitmap's pixels in place and returns the same bitmap. Alpha is first clamped to
    ''' the range 0 to 255.
    ''' </summary>
    Friend Function GetTranslucentImageFromBitmap(ByVal img As Bitmap, ByVal alpha As Integer) As Bitmap
        If alpha > 255 Then alpha = 255
        If alpha < 0 Then alpha = 0
        For i As Integer = 0 To img.Width - 1
            For j As Integer = 0 To img.Height - 1
                ' Pixels whose color name is "ffffffff" keep their alpha. Under Option Compare
                ' Text this string test ignores case.
                If img.GetPixel(i, j).Name = "ffffffff" Then Continue For
                img.SetPixel(i, j, Color.FromArgb(alpha, img.GetPixel(i, j)))
            Next
        Next
        Return img
    End Function

    ''' <summary>
    ''' Items without units give "None". Otherwise, an item with a positive display order uses that
    ''' display slot's chosen units, and one that is not displayed falls back to the preferred units
    ''' for its unit type.
    ''' </summary>
    Public Function GetJctInUnits(ByRef InType As Integer) As String
        Dim OutputOrder As Integer
        If JctOutputParams(InType).UsesUnits Then
            OutputOrder = GetOutputParameterOrder(objtypesEnum.objtypeJct, InType)
            If OutputOrder > 0 Then
                GetJctInUnits = OutputData.DisplayOrderJct(OutputOrder).OutputDisplayUnits
            Else
                GetJctInUnits = ParameterData.PreferredUnits(JctOutputParams(InType).UnitType)
            End If
        Else
            GetJctInUnits = "None"
        End If

    End Function

    ''' <summary>
    ''' First takes units stored on the pipe itself for length, ID, elevation, ambient temperature
    ''' and heat transfer coefficient items. It may then replace them with output units.
    ''' </summary>
    Public Function GetPipeInUnits(ByRef PipeIndex As Integer, ByRef InType As Integer) As String

        Dim Pw As Boolean

        If PipeOutputParams(InType).UsesUnits Then
            If PipeIndex > 0 Then
                Select Case InType
                    Case OutputItemsEnum.optLength
                        GetPipeInUnits = PipeObj(PipeIndex).LengthUnits
                    Case OutputItemsEnum.optID
                        GetPipeInUnits = PipeObj(PipeIndex).IDUnits
                    Case OutputItemsEnum.optElevation
                        If PipeObj(PipeIndex).Geometry = CodeBase.PipeGeometriesEnum.geomRectangNonCylinder Then
                            GetPipeInUnits = PipeObj(PipeIndex).NonCylinderDimension1Units
                        Else
                            GetPipeInUnits = ParameterData.PreferredUnits(UnitTypesEnum.utDim2D)
                        End If
                    Case OutputItemsEnum.optAmbTemp
                        GetPipeInUnits = PipeObj(PipeIndex).AmbientTemperatureUnits
                    Case OutputItemsEnum.optHTCoeff, OutputItemsEnum.optHTCoeffImp
                        GetPipeInUnits = ParameterData.PreferredUnits(UnitTypesEnum.utDim1D)
                    Case Else
                        GetPipeInUnits = "None"
                End Select
            End If

            ' And binds tighter than Or, so output units are used when units are shown and the
            ' pipe's units exist, or always when PipeIndex is 0.
            If VisualOutput.ShowUnits = -1 And UnitsExist(GetPipeInUnits) Or PipeIndex = 0 Then
                PW = False
                GetPipeInUnits = GetOutputUnitsForType(objtypesEnum.objtypePipe, InType)
                If UnitsExist(GetPipeInUnits) Then
                    PW = True
                End If
                ' When no output units exist for the item, preferred units by item type are used
                ' instead: 1D for length and heat transfer coefficients, 3D for ID, 2D for
                ' elevation, and temperature for ambient temperature.
                If Not PW Then
                    Select Case InType
                        Case OutputItemsEnum.optLength
                            GetPipeInUnits = ParameterData.PreferredUnits(UnitTypesEnum.utDim1D)
                        Case OutputItemsEnum.optID
                            GetPipeInUnits = ParameterData.PreferredUnits(UnitTypesEnum.utDim3D)
                        Case OutputItemsEnum.optElevation
                            GetPipeInUnits = ParameterData.PreferredUnits(UnitTypesEnum.utDim2D)
                        Case OutputItemsEnum.optAmbTemp
                            GetPipeInUnits = ParameterData.PreferredUnits(UnitTypesEnum.utTemp)
                        Case OutputItemsEnum.optHTCoeff, OutputItemsEnum.optHTCoeffImp
                            GetPipeInUnits = ParameterData.PreferredUnits(UnitTypesEnum.utDim1D)
                        Case Else
                            GetPipeInUnits = "None"
                    End Select
                End If
            End If
        Else
            GetPipeInUnits = "None"
        End If

    End Function

    ''' <summary>
    ''' Demo option 1 shows a warning and copies nothing. Otherwise the graph is rendered as a BMP
    ''' into memory and placed on the clipboard as an image.
    ''' </summary>
    Public Sub CopyGraph(ByVal LocalGraph As AFTGraph)
        If DemoType = 1 Then
            ShowMessage("You cannot copy graphs to clipboard in Demo Option 1.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing)
        Else
            Dim ms As New System.IO.MemoryStream()
            LocalGraph.ExportToImage(ms, ImageFormat.Bmp)
            Clipboard.SetImage(Image.FromStream(ms))
        End If

    End Sub

End Module
