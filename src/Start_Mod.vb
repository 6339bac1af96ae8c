''' <summary>
''' The program's start. The licence check on the USB key comes first; everything else sits behind
''' it in StartProgram.
''' </summary>
Module Start_Mod

    ''' <summary>
    ''' Run the full licence check for the application feature. With a licence found, its key type
    ''' and number are kept for the model files and StartProgram runs the program. Otherwise the key
    ''' diagnostics are shown and the program ends, as they tell. Key sessions are released on the
    ''' way out.
    ''' </summary>
    Friend Sub Main()

        Dim FeatureNum As aftHASPProdNumEnum = aftHASPProdNumEnum.aftHASPProdNumFathom
        Dim ReturnMessage As String = ""
        Dim CheckStatus As cccheckEnum = cccheckEnum.cccheckNoToken
        Dim USBKeyErrorCode As Integer
        Dim KeyType As aftHASPKeyType
        Dim NumNetUsers As Integer
        Dim ProdSerialNum As Integer

        System.Windows.Forms.Application.EnableVisualStyles()

        LogIntoUSBKey(0, FeatureNum, ReturnMessage, CheckStatus, USBKeyErrorCode, KeyType, NumNetUsers,
                      ProdSerialNum, True)

        If CheckStatus = cccheckEnum.cccheckTokenFound Then
            ProtectionMode = GlobalDeclarations.protectmodeEnum.protectmodeUSBKey
            AppKeyType = KeyType
            AppLicenseNum = ProdSerialNum
            StartProgram()
        Else
            ShowUSBKeyDiag(FeatureNum, KeyType)
        End If

        LogOutFromUSBKey()

    End Sub

    ''' <summary>
    ''' Start everything behind the licence check: set the program's globals and windows up, show
    ''' the start-up window unless the preferences turn it off, act on its choice, then run the main
    ''' window until the program closes and write the preferences back.
    ''' </summary>
    Friend Sub StartProgram()

        SetupProgram()

        Dim ExitType As StartupControl_Form.FormExitOptions = StartupControl_Form.FormExitOptions.startupWorkspace
        Dim FileName As String = ""
        Dim Options As New StartupControl_Form.FastTrackFlags
        If GeneralPref.ShowStartUpWindow Then
            Using StartupForm As New StartupControl_Form
                StartupForm.ShowDialog()
                ExitType = StartupForm.FormExitType
                FileName = StartupForm.FileToOpen
                Options = StartupForm.FastTrackOptions
                If StartupForm.DoNotShow Then GeneralPref.ShowStartUpWindow = False
            End Using
        End If

        OpenMainWindow(ExitType, FileName, Options)
        System.Windows.Forms.Application.Run(FORMMDI)
        EndProgram()

    End Sub

    ''' <summary>
    ''' The globals of an empty project: the preferences from the INI file, the output parameter
    ''' catalogue, the main window and its
    ''' primary windows (the workspace drawn as its preferences say), and the auto-save counter.
    ''' </summary>
    Friend Sub SetupProgram()

        Dim INIErrorCount As Integer
        CheckINIFile(INIErrorCount)
        SetUpOutputParamObjects()

        FORMMenus = New Menus_Form
        FORMWorkspace = New Workspace_Form
        FORMInput = New Input_Form
        FORMOutput = New Output_Form
        FORMGraph = New Graph_UC
        FormGraphTabber = New GraphTabber_Form
        FORMVisual = New Visual_Form
        GlobalDeclarations.FORMSizingPanel = New SizingConfigPanel_Form
        FormChecklist = New Checklist_Form
        FormOverview = New Overview_Form
        FORMMDI = New MDI_Form
        StartupControl_Form.UpdateViewSettings(WorkspacePref, FORMWorkspace.DiagramWS)

        InitializeProjectObjects()
        ProjectName = "Untitled"

        AutoSaveObj = New AutoSave
        If GeneralPref.AutoSaveMinutes > 0 Then
            AutoSaveObj.NumMinuesToAutoSave = GeneralPref.AutoSaveMinutes
            AutoSaveObj.StartAutoSave()
        End If

    End Sub

    ''' <summary>
    ''' Shows the main window, its File menu listing the recent models, with what the start-up window
    ''' chose: an empty workspace, the model file FileName, or a new model built from the fast-track
    ''' options.
    ''' </summary>
    Friend Sub OpenMainWindow(ByVal ExitType As StartupControl_Form.FormExitOptions, ByVal FileName As String,
                              ByVal Options As StartupControl_Form.FastTrackFlags)

        FORMMDI.Show()
        Update_LastFileOnMenus()
        Select Case ExitType
            Case StartupControl_Form.FormExitOptions.startupOpenModel
                If FileName <> "" Then OpenProjectDialog(FileName)
            Case StartupControl_Form.FormExitOptions.startupFastTrackModel
                BuildFastTrackModel(Options)
        End Select
        SetWindowCaptions()

    End Sub

    ''' <summary>
    ''' A new empty model with the fast-track choices: the modules to use, the unit system, the
    ''' working fluid with its pressure and temperature, and heat transfer.
    ''' </summary>
    Friend Sub BuildFastTrackModel(ByVal Options As StartupControl_Form.FastTrackFlags)

        With Options
            ' A module is turned on only with its licence found on the key.
            XTSEnabled = .UseXTS And XTSTotkenState = copyproStateEnum.copyproStateFound
            GSCEnabled = .UseGSC And GSCTotkenState = copyproStateEnum.copyproStateFound
            SSLEnabled = .UseSSL And SSLTotkenState = copyproStateEnum.copyproStateFound
            APSEnabled = .UseAPS And APSTotkenState = copyproStateEnum.copyproStateFound
            ANSEnabled = .UseANS And ANSTotkenState = copyproStateEnum.copyproStateFound
            If .UsePFA And PFATotkenState = copyproStateEnum.copyproStateFound Then FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse

            ' The unit system is applied as the preferences panel applies it, so its units are offered at once.
            If .UnitType <> ParameterData.UnitSystem Or .MetricDefaults <> ParameterData.SIDefault Then
                ResetUnitSystem(.UnitType, .MetricDefaults)
                FilterUnits(ParameterData.UnitFilter)
                AddIndustryUnitTypes(ParameterData.UnitIndustries)
            End If
            If .SetUnitDefault Then
                ChangeOutputControl(False, False, False, 0, False)
                Write_INI_OutputPref()
            End If

            If .WorkingFluidOption > 0 Then
                Dim WorkingFluid As New Fluid
                If .WorkingFluidOption = 1 Or .WorkingFluidName = Fluid.ASMEWaterName Then WorkingFluid.SetAsASMEWater() Else WorkingFluid.FluidName = .WorkingFluidName
                SystemData.ProjectFluid = {Nothing, WorkingFluid}
                SystemData.NumberOfProjectFluids = 1
                SystemData.DatabaseSource = .WorkingFluidDB
                SystemData.Pressure = .FluidPressure
                SystemData.PressureUnits = .FluidPressureUnits
                SystemData.Temperature = .FluidTemperature
                SystemData.TemperatureUnits = .FluidTemperatureUnits
            End If
            If .ModelHeatTransfer Then SystemData.VariableProperties = FathomEnums.VariableProperties.AsLoaded
        End With

        ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
        WorkspaceChangeFlag = True
        FORMMDI.SetActiveForm(FORMWorkspace)

    End Sub

    ''' <summary>On the way out: the preferences are written back to the INI file.</summary>
    Friend Sub EndProgram()

        AutoSaveObj.StopAutoSave()
        Write_INI_GeneralPref()
        Write_INI_WorkspacePref()
        Write_INI_ParamPref()
        Write_INI_OutputPref()
        Write_INI_UnitPref()
        Write_INI_Language()
        Write_INI_Lastfiles()

    End Sub

End Module
