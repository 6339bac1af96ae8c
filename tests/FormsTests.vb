Imports System.Windows.Forms
Imports System.Drawing

Public Class FormsTests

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

    ' Job 37: a design alert made in the manager is saved to a .dat file, deleted, and loaded back,
    ' its limit named by the parameter the manager offers and read as typed.
    <Fact>
    Public Sub DesignAlertCreatedSavedDeletedAndLoaded()
        SmallModel()
        Dim FileName As String = Path.Combine(Path.GetTempPath, "alerts.dat")
        File.Delete(FileName)
        Using F As New DesignAlertMgr_Form
            F.Show()
            F.BTN_CreateDesignAlert.PerformClick()
            ' All on an empty list (the model has no heat exchangers) leaves the type free to change.
            F.CMB_DAObjectType.AFTListSetSelectedItem(ComponentData.objtypesEnum.objtypeHexSummary, True)
            F.BTN_SelectPipes_All.PerformClick()
            F.CMB_DAObjectType.AFTListSetSelectedItem(ComponentData.objtypesEnum.objtypePipe, True)
            Assert.Equal(2, F.LST_ShowPipesJcts.Items.Count)
            F.TXT_DAName.Text = "Fast flow"
            F.CMB_AvailableDA.SelectedIndex = 0
            Dim Offered As String = F.CMB_AvailableDA.Text
            F.TXT_DAValue.Text = "9.2"
            F.BTN_AddDA.PerformClick()
            F.LST_ShowPipesJcts.SetItemChecked(1, True)
            ' Special selection in the Selected view, with a pipe that the view hides ticked too, and
            ' a cancelled one: the checked row stays and Update/Add still reads it.
            F.OPT_DisplayPipes_Selected.Checked = True
            Using Answers As New DialogAnswerer With {.Answering = Sub(Window)
                                                                      CType(Window, SelectSpecial_Form).BTN_All.PerformClick()
                                                                      CType(Window, SelectSpecial_Form).BTN_OK.PerformClick()
                                                                  End Sub}
                F.BTN_SelectSpecialPipes.PerformClick()
            End Using
            Using Answers As New DialogAnswerer(DialogResult.Cancel)
                F.BTN_SelectSpecialPipes.PerformClick()
            End Using
            F.BTN_UpdateAddDA.PerformClick()
            Assert.Equal(1, ComponentData.DesignAlertMgr.NumDesignAlertSets)
            Assert.Equal("Fast flow", ComponentData.DesignAlertMgr.DesignAlertSet(1).DASetName)
            Using Answers As New DialogAnswerer With {.FileName = FileName}
                F.mSave.PerformClick()
            End Using
            Assert.Contains("[DESIGN ALERTS]", File.ReadAllText(FileName))
            Assert.Equal("2", String.Join(",", ComponentData.DesignAlertMgr.DesignAlertSet(1).ObjectTags))
            F.TVW_ExistingDAs.SelectedNode = F.TVW_ExistingDAs.Nodes(0)
            Assert.True(F.BTN_DeleteDesignAlert.Enabled)
            Using Answers As New DialogAnswerer(DialogResult.Yes)
                F.BTN_DeleteDesignAlert.PerformClick()
            End Using
            Assert.Equal(0, ComponentData.DesignAlertMgr.NumDesignAlertSets)
            Using Answers As New DialogAnswerer With {.FileName = FileName}
                F.mLoad.PerformClick()
            End Using
            Assert.Equal(1, ComponentData.DesignAlertMgr.NumDesignAlertSets)
            Assert.Equal("Fast flow", F.TVW_ExistingDAs.Nodes(0).Text)
            Assert.Equal("Max 9.2 lbm/sec (" & Offered & ")", F.TVW_ExistingDAs.Nodes(0).Nodes(0).Text)
            F.BTN_OK.PerformClick()
        End Using
        Assert.Equal(1, ComponentData.DesignAlertMgr.DesignAlertSet(1).NumDesignAlertParams)
    End Sub

    ' Job 38: annotations go through the model file's [ANNOTATIONS] section and come back, drawn
    ' on the workspace with their line as read; the manager window hides the checked ones and
    ' takes them out of the current scenario and off the workspace.
    <Fact>
    Public Sub AnnotationsRoundTripAndManagerHidesAndRemovesFromScenario()
        SmallModel()
        Dim Mgr As AnnotationMgr_Cls = ComponentData.AnnotationMgr
        Mgr.ClearAllAnnotations()
        ComponentData.ScenarioMgr = New Scenarios_Cls
        Dim A As Annotation = Mgr.CreateNew(New AFTView_Annotation)
        A.Text = "Pump room, east" : A.X1 = 10 : A.Y1 = 20 : A.ShowInAllScenarios = False : A.AddScenario(ComponentData.ScenarioMgr.CurrentPathName)
        A.X2 = 130 : A.Y2 = 55 : A.ShowLine = True : A.LineX1 = 200 : A.LineY1 = 200 : A.LineX2 = 70 : A.LineY2 = 70
        A.LineThickness = 3 : A.LineStyle = 1 : A.ImagePath = Path.Combine(Path.GetTempPath, "site, east", "plan.png")
        Mgr.CreateNew(New AFTView_Annotation).Text = "Main valve"
        Dim FileName As String = Path.Combine(Path.GetTempPath, "annotations.txt")
        Using W As New StreamWriter(FileName)
            Mgr.SaveAllAnnotations(W, 0, False)
        End Using
        Dim FileNum As Integer = 0
        NewFileOpen(FileNum, FileName)
        NEWLoadHeadingData(FileNum, "[ANNOTATIONS]", 0)
        Mgr.ReadAllAnnotations(FileNum, "", appNumbers.appNumberCurrent, 12)
        NewFileClose(FileNum)
        Assert.Equal(2, Mgr.NumAnnotations)
        Assert.Equal("Pump room, east", Mgr.Annotation(1).Text)
        Assert.Equal(10.0!, Mgr.Annotation(1).X1)
        Assert.Equal(70.0!, Mgr.Annotation(1).LineY2)
        Assert.Equal({1, 3}, {Mgr.Annotation(1).LineStyle, Mgr.Annotation(1).LineThickness})
        Assert.Equal(Path.Combine(Path.GetTempPath, "site, east", "plan.png"), Mgr.Annotation(1).ImagePath)
        Assert.True(FORMWorkspace.DiagramWS.Document.Contains(Mgr.Annotation(1).GoAnnotation))
        Assert.True(FORMWorkspace.DiagramWS.Document.Contains(Mgr.Annotation(2).GoAnnotation.Line))
        Assert.Equal(ComponentData.ScenarioMgr.CurrentPathName, Mgr.Annotation(1).ScenarioPathName(1))
        Assert.True(Mgr.Annotation(1)(AnnotationMgr_Cls.e_ModelViews.WKSP, ComponentData.ScenarioMgr.CurrentPathName))
        Assert.False(Mgr.Annotation(1)(AnnotationMgr_Cls.e_ModelViews.WKSP, "Other"))
        Using F As New AnnotationMgr_Form
            F.Show()
            Assert.Equal("Main valve", F.GRD_Annotations.TextMatrix(2, 7))
            F.BTN_Select_All.PerformClick()
            F.BTN_Hide.PerformClick()
            Assert.Equal(-1, Mgr.Annotation(2).Hidden)
            F.GRD_Annotations.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, 1, 0, 1, 0) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked
            Using Answers As New DialogAnswerer(DialogResult.Yes)
                F.BTN_RemoveScenario.PerformClick()
            End Using
        End Using
        Assert.Equal(0, Mgr.Annotation(1).NumScenariosShown)
        Assert.False(FORMWorkspace.DiagramWS.Document.Contains(Mgr.Annotation(1).GoAnnotation))
    End Sub

    ' Job 39: the icon window shows the junction type's icons, turns the icon a quarter at a time,
    ' takes the program's defaults and returns OK with the choice.
    <Fact>
    Public Sub JunctionIconCustomized()
        ToolboxData(17).AFTDefaultRotation = RotateFlipType.Rotate270FlipNone
        Using F As New CustomizeIcon_Form With {.IconJctType = 17, .IconIdx = "1"}
            F.LoadIcons()
            F.Show()
            Assert.Equal(1, F.ts_Icons.Items.Count)
            Assert.True(CType(F.ts_Icons.Items(0), ToolStripButton).Checked)
            F.tbRotate.PerformClick()
            F.tbRotate.PerformClick()
            Assert.Equal(RotateFlipType.Rotate180FlipNone, F.IconRotation)
            F.tbApp.PerformClick()
            Assert.Equal(RotateFlipType.Rotate270FlipNone, F.IconRotation)
            F.Button1.PerformClick()
            Assert.Equal(DialogResult.OK, F.DialogResult)
        End Using
        ToolboxData(17).AFTDefaultRotation = RotateFlipType.RotateNoneFlipNone
    End Sub

    ' A tee J2 at (100, 100) with pipe 1 coming in from the left, pipe 2 leaving downwards (to Y2)
    ' and pipe 3 leaving to the right.
    Private Shared Sub TeeModel(ByVal Y2 As Single)
        Dim At As PointF() = {Nothing, New PointF(0, 100), New PointF(100, 100), New PointF(100, Y2), New PointF(200, 100)}
        JctObj = New JunctionCommon(4) {}
        For i As Integer = 1 To 4
            JctObj(i) = New JunctionCommon With {.Number = i, .CenterX = At(i).X, .CenterY = At(i).Y}
            JctObj(i).InitializeJctType(If(i = 2, JunctionCommon.JunctionType.TeeWye, JunctionCommon.JunctionType.Tank))
        Next i
        PipeObj = New Pipe_Cls(3) {}
        For Each P In {(1, 1, 2), (2, 2, 3), (3, 2, 4)}
            PipeObj(P.Item1) = New Pipe_Cls With {.Number = P.Item1, .UpstreamJctLabel = P.Item2, .DownstreamJctLabel = P.Item3}
            PipeObj(P.Item1).SetVertex(1, At(P.Item2).X, At(P.Item2).Y)
            PipeObj(P.Item1).SetVertex(2, At(P.Item3).X, At(P.Item3).Y)
        Next P
        MaxPipeIndex = 3 : MaxJctIndex = 4
        ComponentData.AutoConnectAll(True, False)
    End Sub

    ' Job 40: Arrange puts the tee's pipes in the order the workspace shows (run a-b, branch c)
    ' and OK writes that order, with the turn and flip, to the junction and marks the model
    ' changed; the order goes through the model file's junction line and a new connect.
    <Fact>
    Public Sub DetailedTeeCheckArrangesTheTee()
        SetupProgram()
        TeeModel(200)
        Assert.Equal({1, -2, -3}, {JctObj(2).PipeNumber(1), JctObj(2).PipeNumber(2), JctObj(2).PipeNumber(3)})
        ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
        Using F As New DetailedTeeCheck_Form
            F.Show()
            Assert.Equal("1,2,3", F.GRD_Tees.TextMatrix(1, 3))
            ' The tee's row stands under the two-line header, within the grid.
            Assert.InRange(F.GRD_Tees.RowPos(2), 1, F.GRD_Tees.Height)
            F.BTN_Tees_Arrange.PerformClick()
            Assert.Equal("1,3,2", F.GRD_Tees.TextMatrix(1, 3))
            F.BTN_OK.PerformClick()
        End Using
        Assert.Equal(ModelSaveFlagEnum.modelNotSavedEraseOutputRequired, ModelSavedFlag)
        Dim Line As String = JctObj(2).BuildData(), IPos As Integer = 1, ErrFlag As Integer
        JctObj(2) = New JunctionCommon
        JctObj(2).ParseData(Line, IPos, 0, ErrFlag)
        ComponentData.AutoConnectAll(True, False)
        Assert.Equal({1, -3, -2}, {JctObj(2).PipeNumber(1), JctObj(2).PipeNumber(2), JctObj(2).PipeNumber(3)})
        Assert.Equal(0, JctObj(2).JTeeWye.Rotation)
        Assert.False(JctObj(2).JTeeWye.DiagramFlipped)

        ' With the branch above, the tee is turned half round, so the run reads from the right.
        TeeModel(0)
        Dim Arrangement(3) As Integer, Rotation As Integer, Flipped As Boolean, Count As Integer
        DetermineAutoArrangement(2, Arrangement, Rotation, Flipped, Count)
        Assert.Equal(3, Count)
        Assert.Equal(2, Rotation)
        Assert.True(Flipped)
        ' Three pipes with no straight run make no tee.
        PipeObj(3).SetVertex(2, 100, 0)
        DetermineAutoArrangement(2, Arrangement, Rotation, Flipped, Count)
        Assert.Equal(0, Count)
    End Sub

    ' Job 41: a pump junction's curves go through the model file's junction line and come back; a
    ' curve given as pressure is read as head of the fluid, the NPSH curve as the head curve.
    <Fact>
    Public Sub PumpCurvesRoundTripAndReadAsHead()
        Dim J As New JunctionCommon With {.Number = 5}
        J.InitializeJctType(JunctionCommon.JunctionType.Pump)
        J.Name = "Booster"
        With J.JPump
            .PressureType = 1 : .PressureUnits = "psid"
            .AddPumpConfig()
            With .PumpConfig(1)
                .CurveFitType = 1 : .NumCurveFitConsts = 3
                .CurveFitConstant(0) = 50 : .CurveFitConstant(2) = -0.02!
                .NPSHCurveFitType = 1 : .NumNPSHCurveFitConsts = 2
                .NPSHCurveFitConstant(0) = 2 : .NPSHCurveFitConstant(1) = 0.05! : .NumEffCurveFitConsts = 0
            End With
        End With
        Dim Line As String = J.BuildData()
        Dim K As New JunctionCommon, IPos As Integer = 1, Err As Integer
        K.ParseData(Line, IPos, 0, Err)
        Assert.Equal(Line, K.BuildData())
        With K.JPump
            Assert.Equal(-0.02!, .PumpConfig(1).CurveFitConstant(2))
            ' 50 - 0.02 x 10^2 = 48 psid of water (62.375 lbm/ft3) is 48 x 144 / 62.375 ft.
            Assert.Equal(48 * 144 / 62.375, .CalcHeadRise(1, 10.0), 2)
            ' 2 + 0.05 x 10 = 2.5 psid.
            Assert.Equal(2.5 * 144 / 62.375, .CalcNPSHR(1, 10.0, 62.375!), 2)
        End With
    End Sub

    ' Job 42: the valve window opens with its controls laid out (the number, name and pipe frames
    ' on the window, the data tabs in its tab folder), shows the valve's loss (K 10), refuses a
    ' loss that is not a number and writes K 20 on OK, the loss that a run takes
    ' (RunTests.ValveTakesItsLossOfTheHead).
    <Fact>
    Public Sub ValveWindowWritesTheLossTheRunTakes()
        Dim Valve As New JunctionCommon With {.Number = 2, .Name = "Valve"}
        Valve.InitializeJctType(JunctionCommon.JunctionType.Valve)
        Valve.JValve.LossType = LossTypeENUM.lossK : Valve.JValve.LossValue = 10
        RunTests.BuildModel({RunTests.Reservoir(1, 100), Valve, RunTests.Reservoir(3, 50)}, {RunTests.SteelPipe(1, 1, 2), RunTests.SteelPipe(2, 2, 3)})
        Try
            Using F As New Valve_Form With {.JctIndex = 2}
                F.Show()
                Assert.Same(F, F.TXT_JctNumber.Parent)
                Assert.Same(F, F.FRM_Pipes.Parent)
                Assert.NotNull(F._FRM_TabFolder_5.Parent)
                Assert.Equal("10", F.TXT_Loss.Text)
                Assert.True(F.OPT_Loss_KConstant.Checked)
                F.TXT_Loss.Text = "abc"
                Using Answers As New DialogAnswerer
                    F.BTN_OK.PerformClick()
                    Assert.Equal({"""abc"" is not a number."}, Answers.Texts)
                End Using
                Assert.Equal(10.0!, JctObj(2).JValve.LossValue)
                F.TXT_Loss.Text = "20"
                F.BTN_OK.PerformClick()
            End Using
            Assert.Equal(ModelSaveFlagEnum.modelNotSavedEraseOutputRequired, ModelSavedFlag)
            Assert.Equal(LossTypeENUM.lossK, CType(JctObj(2).JValve.LossType, LossTypeENUM))
            Assert.Equal(20.0!, JctObj(2).JValve.LossValue)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' LaunchApp hands a link to the desktop's opener (xdg-open); here one that writes the link to a file.
    Private Shared ReadOnly OpenedLinks As String = LinkOpenerStandIn()

    Private Shared Function LinkOpenerStandIn() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath, "link-opener")
        Directory.CreateDirectory(Folder)
        Dim Opener As String = Path.Combine(Folder, "xdg-open"), Log As String = Path.Combine(Folder, "opened.txt")
        File.WriteAllText(Opener, "#!/bin/sh" & vbLf & "echo ""$@"" >> '" & Log & "'" & vbLf)
        Process.Start("chmod", "+x " & Opener).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return Log
    End Function

    ' The link the last call of Act opened.
    Friend Shared Function LinkOpenedBy(ByVal Act As Action) As String
        File.Delete(OpenedLinks)
        Act()
        For i As Integer = 1 To 100
            If File.Exists(OpenedLinks) AndAlso File.ReadAllText(OpenedLinks).EndsWith(vbLf) Then Return File.ReadAllText(OpenedLinks).Trim
            Threading.Thread.Sleep(50)
        Next i
        Return ""
    End Function

    ' Job 43: after a run of the pump model (PumpTests: 653.9 gal/min at 107.24 ft, water at 70
    ' deg. F), Tools|Pump Suggestions... searches from the pump's operating point: the pump search
    ' site gets it in the units picked (107.24 ft = 32.69 m) with the fluid's temperature; or the
    ' search picks downloaded files for the caller.
    <Fact>
    Public Sub IntelliquipSearchSendsTheOperatingPoint()
        RunTests.BuildModel({RunTests.Reservoir(1, 50), RunTests.Reservoir(2, 100), PumpTests.CurvePump(3, 150, -0.0001!)}, {RunTests.SteelPipe(1, 1, 3), RunTests.SteelPipe(2, 3, 2)})
        Dim Downloaded As String = Path.Combine(Path.GetTempPath, "pump.iqx")
        File.WriteAllText(Downloaded, "<pump/>")
        Dim Link As String = Nothing, Picked As FileInfo() = Nothing
        Try
            RunTests.RunAndViewOutput()
            Using Answers As New DialogAnswerer With {.FileName = Downloaded, .Answering = Sub(Window)
                                                                                                If TypeOf Window Is PumpSuggestForm Then
                                                                                                    CType(Window, PumpSuggestForm).BTN_Search.PerformClick()
                                                                                                    Window.Close()
                                                                                                ElseIf TypeOf Window Is IntelliquipSearch_Form Then
                                                                                                    Dim F As IntelliquipSearch_Form = CType(Window, IntelliquipSearch_Form)
                                                                                                    Change_ComboBox_ListIndex(F.CMB_VolumetricFlow, "gal/min", False, False, False)
                                                                                                    Change_ComboBox_ListIndex(F.CMB_Head, "meters", False, False, False)
                                                                                                    Link = LinkOpenedBy(Sub() F.BTN_Search.PerformClick())
                                                                                                    F.OPT_IQDataSource_PreviouslyDownloaded.Checked = True
                                                                                                    F.btn_FileOpen.PerformClick()
                                                                                                    If F.DialogResult = DialogResult.OK Then Picked = F.FileInfos
                                                                                                End If
                                                                                            End Sub}
                ClickMenu("Tools", "Pump Suggestions...")
            End Using
            Assert.StartsWith("https://pumpsearch.example/iq.aspx?", Link)
            Assert.Contains("&flowRated=653.9&unitsFlow=15", Link)
            Assert.Contains("&headRated=32.69&unitsHead=3", Link)
            Assert.Contains("&tempMax=70.00", Link)
            Assert.Contains("&hz=60", Link)
            Assert.Equal(Downloaded, Picked.Single.FullName)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
            File.Delete(Downloaded)
        End Try
    End Sub

    ' Job 44: an Analysis Setup section works on its own copy: a change shows as a difference and in
    ' the section's status, and reaches the model's data only through the transfer.
    <Fact>
    Public Sub AnalysisSetupSectionsCompareAndTransfer()
        ComponentData.SystemData = New ComponentData.SystemProperties
        ComponentData.SystemData.LoadDefaults()
        Dim Before As New AnalysisSetup.FluidPropertiesData, Fluid As New AnalysisSetup.FluidPropertiesData
        ' Untouched copies compare equal, their tables (ambient pressure, scale-up data) too.
        Assert.True(Fluid.IsEquivalentTo(Before))
        Assert.Equal("", New AnalysisSetup.EnvironmentalPropertiesData().GetMyDifferencesListRelativeTo(New AnalysisSetup.EnvironmentalPropertiesData).ToString)
        Fluid.LocalFluidData.ViscosityData.wa = AnalysisSetup.FluidPropertiesData.POWER_LAW
        Assert.Equal(AnalysisSetup.Status.Undefined, Fluid.Status(AnalysisSetup.Section.ViscosityModel))
        Fluid.LocalFluidData.ViscosityData.Ja = 2 : Fluid.LocalFluidData.ViscosityData.Ka = 0.5!
        Assert.Equal(AnalysisSetup.Status.OptionalUserDefined, Fluid.Status(AnalysisSetup.Section.ViscosityModel))
        Assert.False(Fluid.IsEquivalentTo(Before, AnalysisSetup.Section.ViscosityModel))
        Assert.True(Fluid.IsEquivalentTo(Before, AnalysisSetup.Section.HeatTransfer))
        Assert.Contains("Viscosity Model: Newtonian -> Power Law", Fluid.GetMyDifferencesListRelativeTo(Before).ToString)
        Assert.Equal(0, ComponentData.SystemData.ViscosityData.wa)
        Fluid.TransferDataToExternalObjects()
        Assert.Equal(AnalysisSetup.FluidPropertiesData.POWER_LAW, ComponentData.SystemData.ViscosityData.wa)

        Dim Environment As New AnalysisSetup.EnvironmentalPropertiesData
        Environment.ci.AmbientPressure = -1
        Assert.Equal(AnalysisSetup.Status.Undefined, Environment.Status)
        Environment.ci.AmbientPressure = 0.9!
        Assert.False(Environment.IsEquivalentTo(New AnalysisSetup.EnvironmentalPropertiesData))
        Environment.TransferDataToExternalObjects()
        Assert.Equal(0.9!, ComponentData.SystemData.AmbientPressure)
        Assert.Equal(AnalysisSetup.FluidPropertiesData.POWER_LAW, ComponentData.SystemData.ViscosityData.wa)
    End Sub

    ' Job 44 through Analysis Setup: the fluid page shows the model's temperature; Cancel leaves it,
    ' OK refuses an emptied field and takes 150 deg. F in, and the run then has water at 150 deg. F:
    ' 61.20 lbm/ft3 (IF97).
    <Fact>
    Public Sub AnalysisSetupFluidPageChangesTheRun()
        RunTests.BuildModel({RunTests.Reservoir(1, 100), RunTests.Reservoir(2, 50)}, {RunTests.SteelPipe(1, 1, 2)})
        ComponentData.GeneralPref.NFPAAccessMode = NFPAmodeEnum.NFPAmodeOff ' OK takes it in; an NFPA run needs a group
        Try
            For Each Answer As String In {"Cancel", "OK"}
                Using F As New AnalysisSetup_Form
                    F.Show()
                    Dim Temperature As Control = F.Controls.Find("Temperature", True).Single
                    Assert.Equal("70", Temperature.Text)
                    If Answer = "OK" Then
                        ' An emptied field is not taken as 0: OK is refused and the model keeps 70 deg. F.
                        Temperature.Text = ""
                        Using Answers As New DialogAnswerer
                            DirectCast(F.AcceptButton, Button).PerformClick()
                            Assert.Equal({"Temperature: """" is not a value."}, Answers.Texts)
                        End Using
                        Assert.Equal(70.0!, ComponentData.SystemData.Temperature)
                    End If
                    Temperature.Text = "150"
                    DirectCast(If(Answer = "OK", F.AcceptButton, F.CancelButton), Button).PerformClick()
                End Using
            Next
            Assert.Equal(150.0!, ComponentData.SystemData.Temperature)
            RunTests.RunAndViewOutput()
            Assert.Equal(61.2, ComponentData.SystemData.Density * Units_Mod.Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits), 2)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 45: the extended options show the model's loss method, and the method chosen reaches the
    ' model through the setup's transfer; leaving 3-K asks first.
    <Fact>
    Public Sub ExtendedLossModelOptionChosen()
        SmallModel()
        ComponentData.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodNone
        Using F As New ExtendedOptions_Form(New AnalysisSetup.MiscData)
            F.Show()
            Assert.True(F.OPT_LossModel_Traditional.Checked)
            F.OPT_LossModel_Darby3K.Checked = True
            F.TransferData()
            F.LossModelData.TransferDataToExternalObjects()
        End Using
        Assert.Equal(alternateLossMethodEnum.alternateLossMethod3K, CType(ComponentData.SystemData.AltLossFactorMethod, alternateLossMethodEnum))
        Using F As New ExtendedOptions_Form(New AnalysisSetup.MiscData)
            F.Show()
            Assert.True(F.OPT_LossModel_Darby3K.Checked)
            Using Answers As New DialogAnswerer(DialogResult.No)
                F.OPT_LossModel_Traditional.Checked = True
            End Using
            Assert.True(F.OPT_LossModel_Darby3K.Checked)
        End Using
    End Sub

    ' Job 46: the program's default laminar/non-Newtonian corrections go into the model's data,
    ' and saved as the user's default they come back from the INI file.
    <Fact>
    Public Sub NonNewtonianCorrectionsDefaults()
        SetupProgram()
        ComponentData.SystemData = New ComponentData.SystemProperties
        ComponentData.SystemData.LoadDefaults()
        Using Host As New Form, UC As New AS_LaminarNewtonianCorrectionsUC(New AnalysisSetup.FluidPropertiesData)
            Host.Controls.Add(UC)
            Host.Show()
            Assert.True(UC.OPT_Fittings_None.Checked)
            UC.BTN_NonNewtonianAppDefault.PerformClick()
            UC.TransferATKFInfo()
            Using Answers As New DialogAnswerer(DialogResult.Yes)
                UC.BTN_SetAsDefault.PerformClick()
            End Using
        End Using
        With ComponentData.SystemData
            Assert.Equal(ComponentData.kcorrectTypeEnum.kcorrectATKF, CType(.KCorrectForNonnewtonianMethod, ComponentData.kcorrectTypeEnum))
            Assert.Equal(30, .KCorrectForNonnewtonian) ' bits 1 to 4
            Assert.Equal(1, GetBit(JunctionCommon.JunctionType.TeeWye, .KCorrectForNonnewtonianJctsUsed))
            .KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectNone : .KCorrectForNonnewtonian = 0
        End With
        Using Host As New Form, UC As New AS_LaminarNewtonianCorrectionsUC(New AnalysisSetup.FluidPropertiesData)
            Host.Controls.Add(UC)
            Host.Show()
            Assert.True(UC.OPT_Fittings_None.Checked)
            UC.BTN_UserDefault.PerformClick()
            Assert.True(UC.OPT_Fittings_EqLen.Checked)
            Assert.True(UC.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked)
        End Using
        Assert.Equal(0, ComponentData.SystemData.KCorrectForNonnewtonian)
    End Sub

    ' Job 47: User Options shows the general preferences; OK keeps the changes and writes them to
    ' the INI file.
    <Fact>
    Public Sub UserOptionsGeneralShow()
        SetupProgram()
        ComponentData.GeneralPref.ConfirmClearOutput = True
        ComponentData.GeneralPref.SaveLastScenario = -1
        Using F As New UserOptions_Form
            F.Show()
            Dim UC As OptionsGenShow_UC = F.Controls.OfType(Of OptionsGenShow_UC).Single
            Assert.True(UC.CHK_Confirm.Checked)
            Assert.True(UC.CHK_SaveLastScenario.Checked)
            UC.CHK_SaveLastScenario.Checked = False
            Assert.False(UC.CHK_ShowOpenPrompt.Enabled)
            UC.CHK_Confirm.Checked = False
            CType(F.AcceptButton, Button).PerformClick()
            Assert.Equal(DialogResult.OK, F.DialogResult)
        End Using
        Assert.False(CBool(ComponentData.GeneralPref.SaveLastScenario))
        Assert.False(ComponentData.GeneralPref.ConfirmClearOutput)
        ComponentData.GeneralPref.ConfirmClearOutput = True
        Dim ErrorCount As Integer
        CheckINIFile(ErrorCount)
        Assert.False(ComponentData.GeneralPref.ConfirmClearOutput)
    End Sub

    ' Job 48: a fitting's loss goes through the fittings section's line and comes back (a Darby 3-K
    ' elbow with its three constants); a K in multiples of f_T is read at the pipe size; a slurry
    ' solid's text is read back into its data.
    <Fact>
    Public Sub FittingLossesAndSolidsRoundTrip()
        Dim Elbow As New FittingLossItem With {.ID = 3, .Source = FittingLossItem.addlossSourceEnum.addlossSourceDarby3K,
            .Category = FittingLossItem.addlossCatEnum.addlossCatElbow, .AddLossType = "Elbow, 90", .AddLossSubType = "r/D=1.5",
            .AddLossGeometryValue = 1, .Name = "Long radius", .Reference = "Darby", .LossModelType = lossModelEnum.lossModelDarby3K}
        Dim Copy As New FittingLossItem, IPos As Integer = 1
        Copy.ParseData(Elbow.BuildData(), IPos)
        Assert.Equal("Elbow, 90", Copy.AddLossType)
        Assert.Equal({800.0!, 0.071!, 4.2!}, {Copy.LossValue, Copy.LossValue2, Copy.LossValue3})
        Assert.Equal(1.5!, Copy.R_D)
        Dim Valve As New FittingLossItem With {.LossModelType = lossModelEnum.lossModelKdivfT, .LossValue = 340}
        ' 6 in. clean steel: f_T = 0.25 / log10(0.0018 / (3.7 x 6))^2 = 0.01494
        Assert.Equal(340 * 0.01494, Valve.CalcLossForItem(-1, 0.5!), 2)

        Dim Sand As New Solid With {.SolidName = "Fine sand", .DensityCurveFitType = 1, .DensityUnits = "kg/m3"}
        Sand.NumDensityCurveFitConstants = 1
        Sand.DensityConstant(0) = 2650
        Dim SandCopy As New Solid, SPos As Integer = 1
        SandCopy.ParseSolidsString(Sand.BuildSolidsString(), SPos)
        Assert.Equal("Fine sand", SandCopy.SolidName)
        Assert.Equal("kg/m3", SandCopy.DensityUnits)
        Assert.Equal(2650.0!, SandCopy.DensityConstant(0))
        Assert.Equal(Sand.BuildSolidsString(), SandCopy.BuildSolidsString())
        ' A solid just added, with no constants yet, reads a density of 0.
        Assert.Equal(0!, New Solid().GetDensityValue(70))
    End Sub

    ' Job 49: raw data sets and their references go through the model file's sections and come
    ' back; the messages of a run go through the scenario archive's lines and come back.
    <Fact>
    Public Sub RawDataSetsAndMessagesRoundTrip()
        SetupProgram()
        Dim Mgr As New RawDataSetMgr
        ComponentData.RawDataManager = Mgr
        Dim SetNum As Integer = Mgr.CreateRawDataSet("PumpCurve1")
        Mgr.RawDataSet(SetNum).AddXYData(0, 100, 1, 0, False)
        Mgr.RawDataSet(SetNum).AddXYData(50, 80, 1, 0, False)
        Mgr.AddRawDataReference("PumpCurve1", 4, 1, 2)
        Mgr.CreateRawDataSet("Unused")
        Dim FileName As String = Path.Combine(Path.GetTempPath, "rawdata.txt")
        Using W As New StreamWriter(FileName)
            Mgr.WriteAllRawDataSets(W)
            Mgr.WriteAllRawDataReferences(W, False)
        End Using
        Dim Back As New RawDataSetMgr, FileNum As Integer = 0
        ComponentData.RawDataManager = Back
        NewFileOpen(FileNum, FileName)
        Back.ReadAllRawDataSets(FileNum)
        Back.ReadRawDataReferences(FileNum)
        NewFileClose(FileNum)
        Assert.Equal(1, Back.NumRawDataSets)
        Dim Found As Integer = Back.GetDataSetIndex("PumpCurve1")
        Assert.Equal(2, Back.RawDataSet(Found).NumDataPoints)
        Assert.True(Back.IsObjectReferenced("PumpCurve1", 4))

        ComponentData.ScenarioMgr = New Scenarios_Cls
        Dim Messages As New MessageMgr
        Messages.addMessage(MessageMgr.messageTypeEnum.PipeNegFlow, New List(Of String) From {"P3"}, 3)
        Messages.addMessage(MessageMgr.messageTypeEnum.PumpZeroFlowSteadySt, New List(Of String) From {"J2 | Booster"}, 2, True)
        Dim Archive As New List(Of String)
        Messages.saveMsgs(Archive)
        Dim Loaded As New MessageMgr
        Loaded.loadMsgs(Archive)
        Dim Again As New List(Of String)
        Loaded.saveMsgs(Again)
        Assert.Equal(Archive, Again)
        Assert.Equal(2, Archive.Count)
        Assert.Equal(2, Loaded.NumMessagesOfLevel(Output_Mod.warninglevelEnum.warninglevelCaution))
    End Sub

    ' Job 50: the control API sets and reads a pipe's or junction's value by its number (equal, add,
    ' percent) and answers errors for a missing object or a parameter the object has not; its
    ' host opens for an administrator only.
    <Fact>
    Public Sub ControlApiSetsAndGetsValuesByTag()
        SmallModel()
        PipeObj(2).Number = 7 : PipeObj(2).SetLength(100, "feet")
        JctObj(3).InitializeJctType(JunctionCommon.JunctionType.AssignedPressure)
        JctObj(3).JPresKnown.Pressure = 20 : JctObj(3).JPresKnown.PressureUnits = "psia"
        ComponentData.AutoConnectAll(True, False)
        Dim Service As New AFTAPI.AFTAPIService
        Dim Reply As String = Service.AFTAPISetFloatValue(AFTAPI.ObjectType.Pipe, 7, AFTAPI.SetParameters.PipeLength, AFTAPI.SetType.AddTo, 50)
        Assert.Contains(">100</previousValue>", Reply)
        Assert.Contains("<error>None</error>", Reply)
        Assert.Equal(150.0!, PipeObj(2).LengthInput)
        Reply = Service.AFTAPIGetValue(AFTAPI.ObjectType.Pipe, 7, AFTAPI.GetParameters.PipeLength)
        Assert.Contains(">150</value>", Reply)
        Assert.Contains("<units>feet</units>", Reply)
        Service.AFTAPISetDoubleValue(AFTAPI.ObjectType.Junction, 3, AFTAPI.SetParameters.PressureKnownPressureSet, AFTAPI.SetType.ChangeByPercentage, 10)
        Assert.Equal(22.0!, JctObj(3).JPresKnown.Pressure, 3)
        Assert.Contains("<error>No Pipe with the given tag exists</error>", Service.AFTAPIGetValue(AFTAPI.ObjectType.Pipe, 99, AFTAPI.GetParameters.PipeLength))
        Assert.Contains("<error>The parameter does not exist for this object</error>", Service.AFTAPISetIntValue(AFTAPI.ObjectType.Junction, 3, AFTAPI.SetParameters.PumpSpeed, AFTAPI.SetType.SetEqualTo, 90))
        ' The host keeps one service: each call answers with its own XML only, here the model's pipes
        ' and junctions, then its scenario.
        Dim Objects As String = Service.AFTAPIGetAllObjects
        Assert.Equal(1, System.Text.RegularExpressions.Regex.Matches(Objects, "<Result>").Count)
        Assert.Matches("<pipe>\s*<name>Discharge</name>\s*<number>7</number>\s*<index>2</index>\s*</pipe>", Objects)
        Assert.Matches("<junction>\s*<name>J2</name>\s*<number>2</number>\s*<type>jctValve</type>\s*<index>2</index>\s*</junction>", Objects)
        Assert.Equal(3, System.Text.RegularExpressions.Regex.Matches(Objects, "<junction>").Count)
        Dim Current As String = Service.AFTAPIGetCurrentModelAndScenario
        Assert.Equal(1, System.Text.RegularExpressions.Regex.Matches(Current, "<Result>").Count)
        Assert.Contains("<currentScenario>Base Scenario</currentScenario>", Current)

        Dim Administrator As Boolean = New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent).IsInRole(Security.Principal.WindowsBuiltInRole.Administrator)
        Using Answers As New DialogAnswerer
            Assert.Equal(Administrator, AFTAPI.HostOpen())
        End Using
        AFTAPI.HostClose()
    End Sub

    ' Job 50: a run that the API starts ends without a click, so the caller can poll the status.
    <Fact>
    Public Sub ControlApiRunEndsByItself()
        RunTests.BuildModel({RunTests.Reservoir(1, 100), RunTests.Reservoir(2, 50)}, {RunTests.SteelPipe(1, 1, 2)})
        ' Should the run window wait for a click, Cancel after 30 s fails the test instead of hanging it.
        Using Guard As New Timer With {.Interval = 30000}
            AddHandler Guard.Tick, Sub() FORMSolutionProgress.BTN_Cancel.PerformClick()
            Guard.Start()
            Try
                Dim Service As New AFTAPI.AFTAPIService
                Assert.Equal(AFTAPI.SolverStatus.NotRunningNoOutput, Service.AFTAPIModelRunStatus)
                Assert.Equal(AFTAPI.ActionErrorEnum.NoErrors, Service.AFTAPIStartRun)
                Assert.Equal(AFTAPI.SolverStatus.NotRunningOutputExists, Service.AFTAPIModelRunStatus)
            Finally
                ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
                FORMMDI.Close()
            End Try
        End Using
    End Sub

    ' Job 51: the help topics come from HelpLinks.xml beside the program; offline, a topic opens the
    ' PDF manual at its named destination, and what fails is written to HelpFileDebug.txt.
    <Fact>
    Public Sub ContextHelpFromHelpLinks()
        ' The program reads the file beside the running program (here the test runner), so it is named.
        Dim Help As New HelpSource.RENVEVIAHelpClass
        Help.Clear()
        Help.XMLHelpPath = Path.Combine(Path.GetDirectoryName(GetType(FormsTests).Assembly.Location), "HelpLinks.xml")
        Help.SetUpRENVEVIAHelpObject()
        Assert.EndsWith("Annotations.htm", Help(HelpSource.HelpEnum.Annotations).URL)
        Assert.Equal("Annotations", Help(HelpSource.HelpEnum.Annotations).PDFLink)
        Assert.StartsWith("https://docs.example/helpdocs/", Help(HelpSource.HelpEnum.Scenario_Manager).URL)
        Dim Log As String = BuildFilePath("HelpFileDebug.txt", 1, 0)
        Help.OfflineMode = True
        Using Answers As New DialogAnswerer
            Help(HelpSource.HelpEnum.Annotations).OpenHelpFile()
        End Using
        Assert.Contains("Launching acrobat to the named destination (Annotations) for the enum (Annotations) failed.", File.ReadAllText(Log))
        ' A topic this version does not have, listed before Home, leaves Home its own entry.
        Dim Retired As String = Path.Combine(Path.GetTempPath, "HelpLinksRetired.xml")
        File.WriteAllText(Retired, File.ReadAllText(Help.XMLHelpPath).Replace("  <Item>" & vbLf & "    <Enum>Home</Enum>", "  <Item><Enum>Retired_Topic</Enum></Item>" & vbLf & "  <Item>" & vbLf & "    <Enum>Home</Enum>"))
        Help.Clear()
        Help.XMLHelpPath = Retired
        Help.SetUpRENVEVIAHelpObject()
        Assert.EndsWith("Home.htm", Help(HelpSource.HelpEnum.Home).URL)
    End Sub

End Class
