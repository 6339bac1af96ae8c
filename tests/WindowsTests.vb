Imports System.Windows.Forms

Public Class WindowsTests

    ' Issue 11 / job 4: behind the licence check the start sets the program up and opens the main
    ' window on the start-up window's choice; a fast-track model takes its units and fluid, and a module
    ' only with its licence.
    <Fact>
    Public Sub FastTrackModelOpensInTheMainWindow()
        SetupProgram()
        Dim Options As New StartupControl_Form.FastTrackFlags With {
            .UseXTS = True, .UnitType = 2, .MetricDefaults = True, .WorkingFluidOption = 1, .WorkingFluidDB = 4,
            .WorkingFluidName = "ASME '97 Water", .FluidTemperature = 20, .FluidTemperatureUnits = "deg. C",
            .FluidPressure = 1, .FluidPressureUnits = "atm"}
        OpenMainWindow(StartupControl_Form.FormExitOptions.startupFastTrackModel, "", Options)
        Try
            Assert.True(FORMMDI.Visible)
            Assert.True(FORMMDI.ModelReady)
            Assert.Equal(PrimaryWindowEnum.WORKSPACE_WINDOW, FORMMDI.PrimaryWindowActive)
            Assert.False(XTSEnabled) ' no key: the module stays off
            Assert.Equal(2, CInt(ComponentData.ParameterData.UnitSystem))
            Assert.Equal("ASME '97 Water", CStr(ComponentData.SystemData.ProjectFluid(1).FluidName))
            Assert.Equal(ModelSaveFlagEnum.modelIsSaved, ModelSavedFlag)
        Finally
            FORMMDI.Close()
        End Try
        Assert.True(FORMMDI.IsDisposed)
    End Sub

    ' Job 19: cancelling on the run window stops the solver at its next check, also from a pause.
    <Fact>
    Public Sub CancellingTheRunStopsTheSolver()
        FORMSolutionProgress = New SolutionProgress_Form
        Try
            SolverCancelFlag = False
            Assert.Equal(0, CancelSolver())
            FORMSolutionProgress.Paused = True
            FORMSolutionProgress.APICancel()
            Assert.False(FORMSolutionProgress.Paused)
            Assert.Equal(-1, CancelSolver())
            Assert.Equal(SolverErrorEnum.CANCEL_SOLVER, SolverError)
        Finally
            FORMSolutionProgress.Dispose()
            FORMSolutionProgress = Nothing
            SolverCancelFlag = False
        End Try
    End Sub

    ' Jobs 14/29: while a model is saved the primary windows may not be activated; once freed they can.
    <Fact>
    Public Sub ABlockedWindowIsNotActivated()
        Using Main As New Form With {.IsMdiContainer = True}, Window As New Form
            Dim Layer As New DockLayer_Cls
            Layer.AddWindow(PrimaryWindowEnum.OUTPUT_WINDOW, Window, Main)
            Layer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
            Assert.False(Layer.Activate(PrimaryWindowEnum.OUTPUT_WINDOW))
            Assert.False(Window.Visible)
            Layer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
            Assert.True(Layer.Activate(PrimaryWindowEnum.OUTPUT_WINDOW))
            Assert.Equal(CInt(PrimaryWindowEnum.OUTPUT_WINDOW), Layer.WindowOf(Window))
        End Using
    End Sub

    ' Jobs 26-29: the print and export sections follow the output tabs; a section keeps the user's
    ' choice when the tabs are rebuilt, and a tab that went drops its section.
    <Fact>
    Public Sub PrintSectionsFollowTheOutputTabs()
        Dim Sections As New Dictionary(Of String, PrintInfo)
        Using Tabs As New AFTTab
            Tabs.TabPages.Add(New DevExpress.XtraTab.XtraTabPage With {.Name = "General", .Text = "General"})
            Tabs.TabPages.Add(New DevExpress.XtraTab.XtraTabPage With {.Name = "Warnings", .Text = "Warnings"})
            Output_Form.FillPrintSections(Sections, Tabs)
            Sections("Warnings").Selected = False
            Tabs.TabPages.RemoveAt(0)
            Output_Form.FillPrintSections(Sections, Tabs)
        End Using
        Assert.Equal({"Warnings"}, Sections.Keys.ToArray)
        Assert.False(Sections("Warnings").Selected)
    End Sub

End Class
