Option Strict Off

''' <summary>
''' The visual report's result labels (one per pipe, then one per junction), their look and text,
''' the annotations shown on the report, its legend of units and colour map, and the value of a
''' design requirement that a label shows.
''' </summary>
Partial Module Graphics

    ''' <summary>
    ''' A result label for every pipe (VRIndex 0 on) and then every junction. The first
    ''' VisualOutput.MaxVRImages labels can be dragged; the rest stay where they are put.
    ''' </summary>
    Public Sub LoadVRLabCtrls()
        FORMVisual.LBL_ObjText.Clear()
        For i As Integer = 1 To MaxPipeIndex
            PipeObj(i).VRIndex = AddVRLabel()
        Next
        For i As Integer = 1 To MaxJctIndex
            JctObj(i).VRIndex = AddVRLabel()
        Next
        FORMVisual.MaxImageControlIndex = FORMVisual.LBL_ObjText.Count - 1
    End Sub

    Private Function AddVRLabel() As Integer
        Dim Index As Integer = FORMVisual.LBL_ObjText.Count
        FORMVisual.LBL_ObjText.Add(New Visual_Form.ObjTextLabel With {.Movable = Index < VisualOutput.MaxVRImages, .Selectable = Index < VisualOutput.MaxVRImages})
        Return Index
    End Function

    ''' <summary>Gives a result label the report font at the diagram's scale and the text colour of the report (LabelType 1 pipe, 2 junction).</summary>
    Public Sub FormatObjLabel(ByVal Label As Visual_Form.ObjTextLabel, ByVal ScaleRatio As Single, ByVal LabelType As Integer)
        Dim ReportFont As Font = If(VisualOutput.Font, FORMVisual.Font)
        Label.Font = New Font(ReportFont.FontFamily, Math.Max(1.0!, ReportFont.Size * If(ScaleRatio > 0, ScaleRatio, 1.0!)), ReportFont.Style)
        Label.TextColor = If(VisualOutput.VRBackColor.IsEmpty, TextColor(), Workspace_Mod.JunctionImages.IdealTextColor(VisualOutput.VRBackColor))
    End Sub

    ''' <summary>
    ''' The lines of one object's label in LabelString(1 to NumLabelLines): its number and name as
    ''' its ShowOnVR bits ask, then its results. ObjIndex below zero is pipe -ObjIndex (LabelType 1),
    ''' otherwise junction ObjIndex (LabelType 2).
    ''' </summary>
    Public Sub GetVisualLabelStrings(ByVal ObjIndex As Integer, ByVal LabelType As Integer, ByVal TimeStep As Integer, ByRef NumLabelLines As Integer, ByRef LabelString() As String)
        Dim Lines As New List(Of String)
        Dim Index As Integer = Math.Abs(ObjIndex)
        Dim ShowOnVR As Integer
        Dim Values As Dictionary(Of Integer, Dictionary(Of Integer, String))
        If LabelType = 1 Then
            ShowOnVR = PipeObj(Index).ShowOnVR
            If GetBit(1, ShowOnVR) = 1 Then Lines.Add("P" & CStr(PipeObj(Index).Number))
            If GetBit(2, ShowOnVR) = 1 Then Lines.Add(PipeObj(Index).Name)
            Values = GetAllSelectedPipeVRParamValues(objtypesEnum.objtypePipe, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe, TimeStep)
        Else
            ShowOnVR = JctObj(Index).ShowOnVR
            If GetBit(1, ShowOnVR) = 1 Then Lines.Add("J" & CStr(JctObj(Index).Number))
            If GetBit(2, ShowOnVR) = 1 Then Lines.Add(JctObj(Index).Name)
            Values = GetAllSelectedJunctionVRParamValues(objtypesEnum.objtypeJct, VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, TimeStep)
        End If
        If GetBit(4, ShowOnVR) = 1 AndAlso Values IsNot Nothing Then
            For Each Param As Dictionary(Of Integer, String) In Values.Values
                If Param.ContainsKey(Index) Then Lines.Add(Param(Index))
            Next
        End If
        NumLabelLines = Lines.Count
        If LabelString Is Nothing OrElse LabelString.Length <= NumLabelLines Then ReDim Preserve LabelString(NumLabelLines)
        For i As Integer = 1 To NumLabelLines
            LabelString(i) = Lines(i - 1)
        Next
    End Sub

    ''' <summary>Shows on the report the annotations copied to it that are shown there in this scenario, and hides the rest.</summary>
    Public Sub LoadVRAnnotations()
        For i As Integer = 1 To AnnotationMgr.NumAnnotations
            Dim Annot As Annotation = AnnotationMgr(i)
            If Annot Is Nothing OrElse Annot.VRObject Is Nothing Then Continue For
            Dim Shown As Boolean = Annot.IsShownOnVR
            Annot.VRObject.Visible = Shown
            Annot.VRObject.Printable = Shown
            If Annot.VRObject.Line IsNot Nothing Then Annot.VRObject.Line.Visible = Shown
        Next
    End Sub

    ''' <summary>
    ''' The title of the report and its legend: with ShowUnits the units of each result shown (the
    ''' labels then leave them out), and the colour map's entries with their colours when the
    ''' report has a colour map and bit 3 of VRColorMapOptions asks for it in the legend.
    ''' </summary>
    Public Sub PlaceVRLegendTextOnDiagram()
        Dim Legend As GoRENVEVIALegend = FORMVisual.PIC_Legend
        Dim LegendFont As Font = If(VisualOutput.LegendFont, FORMVisual.Font)
        Dim Image As Integer = VisualOutput.CurrentVRImage
        Dim Pad As New Padding(4, 1, 4, 1)
        PlaceVRTitleTextOnDiagram()
        Legend.ClearText()
        If VisualOutput.ShowUnits Then
            Dim Groups As VisualReportControl_Form.OutputParamGroupEnum()
            If Image = 2 Then
                Groups = {VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeTransient, VisualReportControl_Form.OutputParamGroupEnum.paramGroupJctTransient}
            Else
                Groups = {VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT,
                          VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpSmry,
                          VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexSmry,
                          VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankSmry}
            End If
            For Each Group As VisualReportControl_Form.OutputParamGroupEnum In Groups
                Dim Count() As Integer = VisualOutput.GetVRNumGroupArray(Group)
                Dim IDs(,) As Integer = VisualOutput.GetVRParamIDGroupArray(Group)
                Dim Units(,) As String = VisualOutput.GetVRUnitsGroupArray(Group)
                Dim Params() As OutputParameter = VisualReportControl_Form.GetOutputParamGroupFromGroupNumber(Group)
                If Count Is Nothing OrElse IDs Is Nothing OrElse Units Is Nothing OrElse Params Is Nothing Then Continue For
                For i As Integer = 1 To Count(Image)
                    Dim Param As OutputParameter = Params(Math.Abs(IDs(Image, i)))
                    If Not Param.UsesUnits Then Continue For
                    Dim Name As String = If(Param.VRText.Trim.TrimEnd("="c).Trim, "")
                    Legend.AddText(If(Name = "", Param.Description, Name) & " " & Units(Image, i), LegendFont, False, ContentAlignment.MiddleLeft, TextColor(), Color.Empty, Pad)
                Next
            Next
        End If
        If VisualOutput.VRColorMaps(Image) > 0 AndAlso GetBit(3, VisualOutput.VRColorMapOptions) = 1 Then
            Dim Param As Integer = VisualOutput.VRColorMapParam(Image)
            Dim Name As String = If(Param >= 0 AndAlso Param < PipeOutputParams.Length, PipeOutputParams(Param).Description, "")
            Legend.AddText(Name & " (" & VisualOutput.VRColorMapUnits(Image) & ")", LegendFont, True, ContentAlignment.MiddleLeft, TextColor(), Color.Empty, Pad)
            For i As Integer = 1 To VisualOutput.VRColorMaps(Image)
                Dim Operation As String = {"<", "<=", "=", ">=", ">"}(VisualOutput.VRColorMapOper(Image, i))
                Legend.AddText(Operation & " " & ToSTR(VisualOutput.VRColorMapValue(Image, i)), LegendFont, False, ContentAlignment.MiddleLeft, TextColor(),
                               ColorTranslator.FromOle(VisualOutput.VRColorMapColor(Image, i)), Pad)
            Next
        End If
        Legend.Left = VisualOutput.VRLegendX
        Legend.Top = VisualOutput.VRLegendY
    End Sub

    ''' <summary>
    ''' The value of a pipe's design requirement: the constraint type's magnitude is the pipe
    ''' output parameter it limits (its sign tells a maximum from a minimum, as the sizing reads
    ''' it), given in Units, of unit type UnitType.
    ''' </summary>
    Public Sub CalcConstraintValue_Fathom(ByVal ConstraintType As Integer, ByVal PipeIndex As Integer, ByVal LimitValue As Single, ByVal LimitUnits As String,
                                          ByVal Transient As Boolean, ByVal UnitType As Integer, ByVal Units As String,
                                          ByRef CalculatedValue As Double, ByRef CalculatedUnitType As Integer)
        Dim Values(MaxPipeIndex) As Double
        GetPipeOutputVars(Values, Math.Abs(ConstraintType), Units, PipeIndex, False, True, If(Transient, 0, -1))
        CalculatedValue = Values(PipeIndex)
        CalculatedUnitType = UnitType
    End Sub

End Module
