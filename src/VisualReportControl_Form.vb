''' <summary>
''' The visual report control: which pipe and junction results the labels of the visual report
''' show, and the colour map of its pipes (for the report image VisualOutput.CurrentVRImage); Show
''' draws the report with them.
''' </summary>
Public Class VisualReportControl_Form

    ''' <summary>The groups of output parameters a visual report shows, one per kind of table.</summary>
    Friend Enum OutputParamGroupEnum
        ''' <summary>
        ''' Members take the values 0 to 16 in the order listed, and the group number is what
        ''' GetVRParamIDGroupArray and GetVRNumGroupArray are called with, so reordering them
        ''' changes which stored settings each group reads.
        ''' </summary>
        paramGroupPipe
        paramGroupPipeHT
        paramGroupSlurry
        paramGroupPipeSizing
        paramGroupForces
        paramGroupJct
        paramGroupPmpSmry
        paramGroupValveSmry
        paramGroupHexSmry
        paramGroupTankSmry
        paramGroupPipeTransient
        paramGroupSlurryTransient
        paramGroupJctTransient
        paramGroupPmpTransient
        paramGroupValveTransient
        paramGroupHexTransient
        paramGroupTankTransient
    End Enum

    ''' <summary>The kinds of object whose design requirements a visual report can show.</summary>
    Friend Enum DesignRequirementTypeEnum
        DesReqsPipes
        DesReqsJcts
        DesReqsPmps
        DesReqsValves
    End Enum

    ''' <summary>The rows of the colour map: operator, value and colour; a row with no number in it is left out.</summary>
    Friend ReadOnly MapOperators(4) As ComboBox, MapValues(4) As TextBox, MapColors(4) As Button

    Public Sub New()
        InitializeComponent()
        ' Each of the five map rows starts with its own colour; the load handler then replaces the
        ' colours of the rows a report already keeps.
        Dim Colors As List(Of Color) = GetNumberOfUniqueColors(MapColors.Length)
        For Row As Integer = 0 To MapColors.Length - 1
            ' Rows sit 30 pixels apart from y 92, so row 2 is at y 152; the button is one pixel
            ' higher and two taller to line up with the combo and text box.
            MapOperators(Row) = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(536, 92 + 30 * Row), .Size = New Size(50, 21)}
            ' The stored operator of a row is its index in this list, so the order of the five
            ' symbols must stay as it is.
            MapOperators(Row).Items.AddRange({"<", "<=", "=", ">=", ">"})
            MapOperators(Row).SelectedIndex = RelationalOperators.StrictlyLessThan
            MapValues(Row) = New TextBox With {.Location = New Point(592, 92 + 30 * Row), .Size = New Size(110, 21)}
            MapColors(Row) = New Button With {.Location = New Point(708, 91 + 30 * Row), .Size = New Size(78, 23), .BackColor = Colors(Row)}
            ' One handler serves every colour button; it finds its row's button through sender.
            AddHandler MapColors(Row).Click, AddressOf BTN_MapColor_Click
            Controls.AddRange({MapOperators(Row), MapValues(Row), MapColors(Row)})
        Next
    End Sub

    ''' <summary>The output parameters of a group.</summary>
    Friend Shared Function GetOutputParamGroupFromGroupNumber(ByVal Group As OutputParamGroupEnum) As OutputParameter()
        ' Every group not listed, including paramGroupTankTransient and any out-of-range number,
        ' falls to Case Else and gets the tank transient parameters.
        Select Case Group
            Case OutputParamGroupEnum.paramGroupPipe : Return PipeOutputParams
            Case OutputParamGroupEnum.paramGroupPipeTransient : Return PipeTransOutputParams
            Case OutputParamGroupEnum.paramGroupPipeHT : Return PipeHTOutputParams
            Case OutputParamGroupEnum.paramGroupSlurry : Return SlurryOutputParams
            Case OutputParamGroupEnum.paramGroupSlurryTransient : Return SlurryTransOutputParams
            Case OutputParamGroupEnum.paramGroupPipeSizing : Return PipeOptOutputParams
            Case OutputParamGroupEnum.paramGroupForces : Return ForceSumOutputParams
            Case OutputParamGroupEnum.paramGroupJct : Return JctOutputParams
            Case OutputParamGroupEnum.paramGroupJctTransient : Return JctTransOutputParams
            Case OutputParamGroupEnum.paramGroupPmpSmry : Return PumpSumOutputParams
            Case OutputParamGroupEnum.paramGroupPmpTransient : Return PumpTransSumOutputParams
            Case OutputParamGroupEnum.paramGroupValveSmry : Return ValveSumOutputParams
            Case OutputParamGroupEnum.paramGroupValveTransient : Return ValveTransSumOutputParams
            Case OutputParamGroupEnum.paramGroupHexSmry : Return HexSumOutputParams
            Case OutputParamGroupEnum.paramGroupHexTransient : Return HexTransSumOutputParams
            Case OutputParamGroupEnum.paramGroupTankSmry : Return TankSumOutputParams
            Case Else : Return TankTransSumOutputParams
        End Select
    End Function

    ''' <summary>Lists the parameters of the pipe and junction groups, those shown now checked.</summary>
    Private Sub VisualReportControl_Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The pipe list must be filled before the loop below, which copies its items into the
        ' colour map combo.
        FillParameters(LST_PipeParameters, OutputParamGroupEnum.paramGroupPipe)
        FillParameters(LST_JctParameters, OutputParamGroupEnum.paramGroupJct)
        Dim Image As Integer = VisualOutput.CurrentVRImage
        For Each Item As AFTListItem In LST_PipeParameters.Items
            ' Item.Value is the parameter ID, used directly as the index into PipeOutputParams.
            CMB_ColorMapParam.AFTListAdd(PipeOutputParams(Item.Value).Description, Item.Value)
        Next
        With VisualOutput
            CMB_ColorMapParam.AFTListSetSelectedItem(.VRColorMapParam(Image), True)
            ' When the stored parameter is not in the list, the first parameter is chosen instead,
            ' so the map always has one while any exist.
            If CMB_ColorMapParam.SelectedIndex < 0 AndAlso CMB_ColorMapParam.Items.Count > 0 Then CMB_ColorMapParam.SelectedIndex = 0
            ' Units are set after the parameter because choosing a parameter reloads the units
            ' combo and would discard an earlier choice.
            CMB_ColorMapUnits.AFTListSetSelectedItembyCustomName(.VRColorMapUnits(Image), True)
            CHK_ColorMap.Checked = GetBit(1, .VRColorMapOptions) = 1
            CHK_ColorMapLegend.Checked = GetBit(3, .VRColorMapOptions) = 1
            ' Stored rows are numbered from 1 and at most five are shown; for example, three
            ' stored rows fill rows 0 to 2, and rows 3 and 4 keep their starting values.
            For Row As Integer = 0 To Math.Min(.VRColorMaps(Image), MapValues.Length) - 1
                MapOperators(Row).SelectedIndex = .VRColorMapOper(Image, Row + 1)
                MapValues(Row).Text = ToSTR(.VRColorMapValue(Image, Row + 1))
                MapColors(Row).BackColor = ColorTranslator.FromOle(.VRColorMapColor(Image, Row + 1))
            Next
        End With
    End Sub

    ''' <summary>The units of the colour map's parameter, its preferred unit selected.</summary>
    Private Sub CMB_ColorMapParam_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_ColorMapParam.SelectedIndexChanged
        LoadUnitsInCombo(CMB_ColorMapUnits, PipeOutputParams(CMB_ColorMapParam.AFTListSelectedValue).UnitType)
    End Sub

    Private Sub BTN_MapColor_Click(sender As Object, e As EventArgs)
        ' The main window's shared colour dialog opens on the button's colour; on Cancel the
        ' colour stays.
        With FORMMDI.CMDialogColor
            .Color = CType(sender, Button).BackColor
            .FullOpen = True
            If .ShowDialog() = DialogResult.OK Then CType(sender, Button).BackColor = .Color
        End With
    End Sub

    Private Sub FillParameters(ByVal List As CheckedListBox, ByVal Group As OutputParamGroupEnum)
        Dim Image As Integer = VisualOutput.CurrentVRImage
        Dim Shown As New List(Of Integer)
        Dim IDs(,) As Integer = VisualOutput.GetVRParamIDGroupArray(Group)
        ' The image's count of shown parameters limits how many IDs are read from its row, which
        ' starts at index 1.
        For I As Integer = 1 To VisualOutput.GetVRNumGroupArray(Group)(Image)
            Shown.Add(IDs(Image, I))
        Next
        Dim Params() As OutputParameter = GetOutputParamGroupFromGroupNumber(Group)
        If Params Is Nothing Then Exit Sub
        For Each Param As OutputParameter In Params
            ' Parameters with no report text or a negative display status are not listed, so they
            ' cannot be chosen.
            If Param Is Nothing OrElse Param.VRText = "" OrElse Param.DisplayStatus < 0 Then Continue For
            List.Items.Add(New AFTListItem(Param.VRText, Param.ID), Shown.Contains(Param.ID))
        Next
    End Sub

    ''' <summary>Keeps the checked parameters, in list order, with their output units, and draws the report.</summary>
    Private Sub BTN_Show_Click(sender As Object, e As EventArgs) Handles BTN_Show.Click
        Dim Image As Integer = VisualOutput.CurrentVRImage
        With VisualOutput
            .NumPipeParams(Image) = KeepChecked(LST_PipeParameters, .PipeParameters, .PipeUnits, Image, objtypesEnum.objtypePipe)
            .NumJctParams(Image) = KeepChecked(LST_JctParameters, .JctParameters, .JctUnits, Image, objtypesEnum.objtypeJct)
            ' Only rows whose text is numeric are kept, packed together in order; with rows 0 and
            ' 2 filled, VRColorMaps becomes 2, entry 1 comes from row 0 and entry 2 from row 2.
            Dim Rows As List(Of Integer) = Enumerable.Range(0, MapValues.Length).Where(Function(Row) IsNumeric(MapValues(Row).Text)).ToList
            .VRColorMaps(Image) = Rows.Count
            .VRColorMapParam(Image) = CMB_ColorMapParam.AFTListSelectedValue
            .VRColorMapUnits(Image) = CMB_ColorMapUnits.Text
            ' The arrays grow only along their last dimension, as ReDim Preserve allows; the first
            ' bound stays 2.
            If Rows.Count > .VRColorMapValue.GetUpperBound(1) Then
                ReDim Preserve .VRColorMapValue(2, Rows.Count)
                ReDim Preserve .VRColorMapOper(2, Rows.Count)
                ReDim Preserve .VRColorMapColor(2, Rows.Count)
            End If
            For k As Integer = 1 To Rows.Count
                .VRColorMapOper(Image, k) = MapOperators(Rows(k - 1)).SelectedIndex
                .VRColorMapValue(Image, k) = CSingle(MapValues(Rows(k - 1)).Text)
                .VRColorMapColor(Image, k) = ColorTranslator.ToOle(MapColors(Rows(k - 1)).BackColor)
            Next
            ' Bit 1 of VRColorMapOptions switches the colour map on and bit 3 its legend; PutBit
            ' changes only that bit.
            PutBit(If(CHK_ColorMap.Checked, 1, 0), 1, .VRColorMapOptions)
            PutBit(If(CHK_ColorMapLegend.Checked, 1, 0), 3, .VRColorMapOptions)
        End With
        ' The settings are saved even without output; the report is only drawn and brought forward
        ' when results exist.
        If OutputData.IsThereOutput Then
            DisplayVisualReport(True, -1, False)
            FORMMDI.SetActiveForm(FORMVisual)
        End If
        DialogResult = DialogResult.OK
    End Sub

    Private Shared Function KeepChecked(ByVal List As CheckedListBox, ByVal IDs(,) As Integer, ByVal Units(,) As String, ByVal Image As Integer, ByVal ObjType As objtypesEnum) As Integer
        Dim Count As Integer
        For Each Item As AFTListItem In List.CheckedItems
            ' Count is the 1-based slot index, so at most the upper bound of the second dimension
            ' is kept; for example, with a bound of 10, an eleventh checked item and any after it
            ' are dropped.
            If Count >= IDs.GetUpperBound(1) Then Exit For
            Count += 1
            IDs(Image, Count) = Item.Value
            ' The output units are fixed at the time of saving, for each parameter kept.
            Units(Image, Count) = GetOutputUnitsForType(ObjType, Item.Value)
        Next
        Return Count
    End Function

End Class
