Imports System.Windows.Forms

Public Class FormsTests

    ' Answers the next dialog that opens over the program's windows: a message box by the button
    ' with that text, a file dialog by typing the file name and pressing its Open/Save button.
    Private Shared Sub AnswerNextDialog(ByVal Answer As String)
        Dim T As New Timer With {.Interval = 50}
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms
                                   If F.GetType.Assembly IsNot GetType(Form).Assembly Then Continue For
                                   Dim Buttons = AllControls(F).OfType(Of Button)()
                                   Dim Names = AllControls(F).OfType(Of ComboBox)().Where(Function(C) C.GetType Is GetType(ComboBox) AndAlso C.DropDownStyle = ComboBoxStyle.DropDown)
                                   T.Stop()
                                   If Names.Any Then
                                       Names.First.Text = Answer
                                       Buttons.First(Function(B) B.Text.Replace("&", "") = "Open" OrElse B.Text.Replace("&", "") = "Save").PerformClick()
                                   Else
                                       Buttons.First(Function(B) B.Text.Replace("&", "") = Answer).PerformClick()
                                   End If
                                   T.Dispose()
                                   Exit Sub
                               Next F
                           End Sub
        T.Start()
    End Sub

    Private Shared Function AllControls(ByVal Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(C) {C}.Concat(AllControls(C)))
    End Function

    ' Two reservoirs joined by two pipes, through a valve.
    Private Shared Sub SmallModel()
        SetupProgram()
        Dim J(3) As JunctionCommon
        For i As Integer = 1 To 3
            J(i) = New JunctionCommon With {.Number = i}
            J(i).InitializeJctType(If(i = 2, JunctionCommon.JunctionType.Valve, JunctionCommon.JunctionType.Tank))
            J(i).Name = "J" & i
        Next i
        JctObj = J
        PipeObj = {Nothing, New Pipe_Cls With {.Number = 1, .Name = "Suction", .UpstreamJctLabel = 1, .DownstreamJctLabel = 2},
                   New Pipe_Cls With {.Number = 2, .Name = "Discharge", .UpstreamJctLabel = 2, .DownstreamJctLabel = 3}}
        MaxPipeIndex = 2 : MaxJctIndex = 3
        ComponentData.DesignAlertMgr = New DesignAlertMgr_Cls
    End Sub

    ' Job 37: a design alert made in the manager is saved to a .dat file, deleted, and loaded back.
    <Fact>
    Public Sub DesignAlertCreatedSavedDeletedAndLoaded()
        SmallModel()
        Dim FileName As String = Path.Combine(Path.GetTempPath, "alerts.dat")
        File.Delete(FileName)
        Using F As New DesignAlertMgr_Form
            F.Show()
            F.BTN_CreateDesignAlert.PerformClick()
            F.TXT_DAName.Text = "Fast flow"
            F.CMB_AvailableDA.SelectedIndex = 0
            F.TXT_DAValue.Text = "10"
            F.BTN_AddDA.PerformClick()
            F.LST_ShowPipesJcts.SetItemChecked(1, True)
            F.BTN_UpdateAddDA.PerformClick()
            Assert.Equal(1, ComponentData.DesignAlertMgr.NumDesignAlertSets)
            Assert.Equal("Fast flow", ComponentData.DesignAlertMgr.DesignAlertSet(1).DASetName)
            AnswerNextDialog(FileName)
            F.mSave.PerformClick()
            Assert.Contains("[DESIGN ALERTS]", File.ReadAllText(FileName))
            Assert.Equal("2", String.Join(",", ComponentData.DesignAlertMgr.DesignAlertSet(1).ObjectTags))
            F.TVW_ExistingDAs.SelectedNode = F.TVW_ExistingDAs.Nodes(0)
            Assert.True(F.BTN_DeleteDesignAlert.Enabled)
            AnswerNextDialog("Yes")
            F.BTN_DeleteDesignAlert.PerformClick()
            Assert.Equal(0, ComponentData.DesignAlertMgr.NumDesignAlertSets)
            AnswerNextDialog(FileName)
            F.mLoad.PerformClick()
            Assert.Equal(1, ComponentData.DesignAlertMgr.NumDesignAlertSets)
            Assert.Equal("Fast flow", F.TVW_ExistingDAs.Nodes(0).Text)
            F.BTN_OK.PerformClick()
        End Using
        Assert.Equal(1, ComponentData.DesignAlertMgr.DesignAlertSet(1).NumDesignAlertParams)
    End Sub

End Class
