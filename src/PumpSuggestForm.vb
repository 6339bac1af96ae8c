''' <summary>
''' Pump suggestions: the operating point of a pump of the results (flow, head, NPSHA, density),
''' from which a pump search through IntelliquipSearch_Form starts.
''' </summary>
Public Class PumpSuggestForm

    ''' <summary>The operating point of the basis pump in ft3/sec, feet, feet and lbm/ft3.</summary>
    Friend OperatingFlowCFS As Single
    Friend OperatingHeadFeet As Single
    Friend OperatingNPSHAFeet As Single
    Friend OperatingDensity As Single

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>Lists the pumps of the model; without results there is no operating point to start from.</summary>
    Private Sub PumpSuggestForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        For JctIndex As Integer = 1 To MaxJctIndex
            If JctObj(JctIndex) IsNot Nothing AndAlso JctObj(JctIndex).JctType = eComponentType.Pump Then
                CMB_BasisPump.AFTListAdd(JctObj(JctIndex).NumberAndName(True, 1, False), JctIndex)
            End If
        Next
        BTN_Search.Enabled = OutputData.IsThereOutput AndAlso CMB_BasisPump.Items.Count > 0
        If CMB_BasisPump.Items.Count > 0 Then CMB_BasisPump.SelectedIndex = 0
    End Sub

    ''' <summary>Reads the operating point of the chosen pump from the results.</summary>
    Private Sub CMB_BasisPump_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_BasisPump.SelectedIndexChanged
        If Not OutputData.IsThereOutput OrElse CMB_BasisPump.SelectedIndex < 0 Then Exit Sub
        Dim JctIndex As Integer = CMB_BasisPump.AFTListSelectedValue
        OperatingFlowCFS = CSng(PumpResult(JctIndex, pumpsumOutputEnum.pumpsumVolumeFlow))
        OperatingHeadFeet = CSng(PumpResult(JctIndex, pumpsumOutputEnum.pumpsumDH))
        OperatingNPSHAFeet = CSng(PumpResult(JctIndex, pumpsumOutputEnum.pumpsumNPSHA))
        OperatingDensity = CSng(PipeObj(JctObj(JctIndex).PipeIndex(1)).rho)
        LBL_OperatingPoint.Text = "Flow = " & ToSTR(OperatingFlowCFS) & " ft3/sec" & vbCrLf &
                                  "Head = " & ToSTR(OperatingHeadFeet) & " feet" & vbCrLf &
                                  "NPSHA = " & ToSTR(OperatingNPSHAFeet) & " feet" & vbCrLf &
                                  "Density = " & ToSTR(OperatingDensity) & " lbm/ft3"
    End Sub

    ''' <summary>One pump summary value of one pump, in the program's base units.</summary>
    Private Function PumpResult(ByVal JctIndex As Integer, ByVal Result As pumpsumOutputEnum) As Double
        Dim RowPumpIndex() As Integer = {0, JctIndex}
        Dim Values(1) As Double
        GetPumpSumOutputVars(1, RowPumpIndex, Values, Result, "", 1, False, False)
        Return Values(1)
    End Function

    Private Sub BTN_Search_Click(sender As Object, e As EventArgs) Handles BTN_Search.Click
        Using Search As New IntelliquipSearch_Form
            Search.LocalParentFormPumpSuggest = Me
            Search.ShowDialog(Me)
        End Using
    End Sub

End Class
