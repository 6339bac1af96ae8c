''' <summary>
''' The visual report control: which pipe and junction results the labels of the visual report
''' show (for the report image VisualOutput.CurrentVRImage); Show draws the report with them.
''' </summary>
Public Class VisualReportControl_Form

    ''' <summary>The groups of output parameters a visual report shows, one per kind of table.</summary>
    Friend Enum OutputParamGroupEnum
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

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>The output parameters of a group.</summary>
    Friend Shared Function GetOutputParamGroupFromGroupNumber(ByVal Group As OutputParamGroupEnum) As OutputParameter()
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
        FillParameters(LST_PipeParameters, OutputParamGroupEnum.paramGroupPipe)
        FillParameters(LST_JctParameters, OutputParamGroupEnum.paramGroupJct)
    End Sub

    Private Sub FillParameters(ByVal List As CheckedListBox, ByVal Group As OutputParamGroupEnum)
        Dim Image As Integer = VisualOutput.CurrentVRImage
        Dim Shown As New List(Of Integer)
        Dim IDs(,) As Integer = VisualOutput.GetVRParamIDGroupArray(Group)
        For I As Integer = 1 To VisualOutput.GetVRNumGroupArray(Group)(Image)
            Shown.Add(IDs(Image, I))
        Next
        Dim Params() As OutputParameter = GetOutputParamGroupFromGroupNumber(Group)
        If Params Is Nothing Then Exit Sub
        For Each Param As OutputParameter In Params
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
        End With
        If OutputData.IsThereOutput Then
            DisplayVisualReport(True, -1, False)
            FORMMDI.SetActiveForm(FORMVisual)
        End If
        DialogResult = DialogResult.OK
    End Sub

    Private Shared Function KeepChecked(ByVal List As CheckedListBox, ByVal IDs(,) As Integer, ByVal Units(,) As String, ByVal Image As Integer, ByVal ObjType As objtypesEnum) As Integer
        Dim Count As Integer
        For Each Item As AFTListItem In List.CheckedItems
            If Count >= IDs.GetUpperBound(1) Then Exit For
            Count += 1
            IDs(Image, Count) = Item.Value
            Units(Image, Count) = GetOutputUnitsForType(ObjType, Item.Value)
        Next
        Return Count
    End Function

End Class
