Option Explicit On

''' <summary>
''' Set-up and state updates of a run: ambient fluids, solids in pipes, multi-condition events,
''' tank and weir levels, control valve failures, batch project changes, the NFPA report table
''' and the menus after a run.
''' </summary>
Partial Module SolveMod

#Region "Set-up"
    ''' <summary>
    ''' Finds the project fluid named FluidName for a pipe's ambient (convection) fluid; a name
    ''' no project fluid has is listed in ConvectionFluidsNotFound, which stops the run.
    ''' FluidCount counts the ambient fluids set up in this pass (0 starts a new pass).
    ''' </summary>
    Friend Sub SetUpCustomFluidData(ByVal FluidName As String, ByRef AmbientFluid As Fluid, ByVal FluidSource As Integer, ByRef FluidCount As Integer)
        If FluidCount = 0 Then ConvectionFluidsNotFound.Clear()
        FluidCount += 1
        For i As Integer = 1 To ComponentData.SystemData.NumberOfProjectFluids
            If String.Equals(ComponentData.SystemData.ProjectFluid(i).FluidName, FluidName, StringComparison.OrdinalIgnoreCase) Then
                AmbientFluid = ComponentData.SystemData.ProjectFluid(i)
                Exit Sub
            End If
        Next
        If Not ConvectionFluidsNotFound.Contains(FluidName) Then ConvectionFluidsNotFound.Add(FluidName)
    End Sub

    ''' <summary>
    ''' Each pipe takes the solids of its fluid: the delivered volume concentration Cv and the
    ''' solids/liquid density ratio S = Cm (1 - Cv) / (Cv (1 - Cm)) from its mass fraction Cm.
    ''' </summary>
    Friend Sub SetSolidInformationInPipes()
        For p As Integer = 1 To MaxPipeIndex
            With PipeObj(p)
                Dim f As Integer = Math.Max(1, .FluidIndex)
                If f > SystemData.NumberOfProjectFluids Then Continue For
                Dim cv As Double = 0, cm As Double = 0
                If SystemData.ProjectFluid(f).NumSolidsAdded > 0 Then
                    cv = SystemData.ProjectFluid(f).SolidVolFraction
                    cm = SystemData.ProjectFluid(f).SolidMassFraction
                End If
                .SLROutput_Cvd = cv
                .SolidsDensityRatioFunction = If(cv > 0 AndAlso cv < 1 AndAlso cm < 1, cm * (1 - cv) / (cv * (1 - cm)), 1.0)
            End With
        Next
    End Sub

    ''' <summary>Clears the started state of every junction event before a transient run.</summary>
    Friend Sub SetupMultiEventsForSolver()
        For j As Integer = 1 To MaxJctIndex
            With JctObj(j)
                .TransEventFlag = 0
                .EventStartTime = 0
                .TimeLastEvent = 0
            End With
        Next
    End Sub

    ''' <summary>A new, untitled project after a batch run.</summary>
    Friend Sub SetupNewProject()
        ProjectName = "Untitled"
        ProjectPathName = ""
    End Sub

    ''' <summary>
    ''' Opens the model file ProjectName (a batch run's next file, with its path) in place of the
    ''' current one; a file that is not there leaves the model empty, so the batch lists it as failed.
    ''' </summary>
    Friend Sub OldProject()
        ClearModelObjects()
        InitializeProjectObjects()
        If String.IsNullOrEmpty(ProjectName) OrElse Not IO.File.Exists(ProjectName) Then
            BatchFileError = True
            AddStringToBatchErrorArray("  - The model file does not exist.")
            Exit Sub
        End If
        ProjectPathName = ProjectName
        ProjectName = IO.Path.GetFileName(ProjectPathName)
        OpenNamedBuildFile()
    End Sub
#End Region

#Region "State updates"
    ''' <summary>Tank liquid density at the tank's temperature (all tanks for JctIndex 0).</summary>
    Friend Sub UpdateTankDensities(ByVal JctIndex As Integer, ByVal UseTankTemperature As Boolean)
        For j As Integer = If(JctIndex > 0, JctIndex, 1) To If(JctIndex > 0, JctIndex, MaxJctIndex)
            If JctObj(j).JctType <> 2 OrElse JctObj(j).NumberOfPipes < 1 Then Continue For
            Dim p As Integer = JctObj(j).PipeIndex(1)
            If p <= 0 Then Continue For
            With JctObj(j).JTank
                If UseTankTemperature Then JctObj(j).OutputTemperatureStag = .TemperatureSolver
                .TankDensity = GetRhoAtJct(j, p)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Liquid level downstream of a weir from the last solution: the elevation of the outflow
    ''' pipe's inlet plus the head of its pressure above ambient.
    ''' </summary>
    Friend Sub UpdateWeirDownstreamLiqLevel(ByVal JctIndex As Integer)
        With JctObj(JctIndex)
            Dim p As Integer = .PipeIndex(2)
            If p <= 0 Then Exit Sub
            Dim pe As Integer = FindPipeEndpoint(p, JctIndex)
            Dim elev As Double = .JctElevation(2) * Convert_To_Feet(.ElevationUnits)
            Dim pAmb As Double = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, elev, 0)
            Dim head As Double = (PipeObj(p).OutputPressureStatic(pe) - pAmb) * PToH(p, G)
            .JWeir.LiquidDownElevationFt = elev + Math.Max(0.0, head)
        End With
    End Sub

    Private ReadOnly ControlValvesFailed As New HashSet(Of Integer)

    ''' <summary>
    ''' Adds a transient message when a control valve starts failing to hold its set point, and
    ''' again when it regains control.
    ''' </summary>
    Friend Sub ReviewControlValveFailure(ByVal TransientTime As Single)
        If TransientTime <= 0 Then ControlValvesFailed.Clear()
        For j As Integer = 1 To MaxJctIndex
            If JctObj(j).JctType <> 9 Then Continue For
            Dim failing As Boolean = (JctObj(j).JControlValve.SolverFailureState = ControlValveFailureState.CVFail)
            If failing AndAlso ControlValvesFailed.Add(j) Then
                JctObj(j).AddTransientMessage(Solver3.BuildEventMessage(j, TransientTime, "cannot control"), TransientTime)
            ElseIf Not failing AndAlso ControlValvesFailed.Remove(j) Then
                JctObj(j).AddTransientMessage(Solver3.BuildEventMessage(j, TransientTime, "regained control"), TransientTime)
            End If
        Next
    End Sub

    ''' <summary>Control valve of a junction: a flow control valve that is controlling.</summary>
    Friend Class CtrlValve
        Friend Shared Function Is_FCV_Active(ByVal JctIndex As Integer) As Boolean
            With JctObj(JctIndex)
                Return .JctType = JCT_CV AndAlso .JControlValve.ValveType = CV_FCV AndAlso .ModelStatus = ClsJunction.ModelStatusNormalOperation
            End With
        End Function
    End Class
#End Region

#Region "After a run"
    ''' <summary>The NFPA report table, a grid filled by OutputNFPAData.</summary>
    Friend NFPASpreadSheetControl As New DataGridView With {.ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False}

    Friend Sub ResetNFPAOutput()
        NFPASpreadSheetControl.Rows.Clear()
        NFPASpreadSheetControl.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Fills the NFPA hydraulic calculation table for the pipes of the model: flow (gpm), inner
    ''' diameter (in), length (ft), friction loss (psi/ft) and the pressures at both ends (psia).
    ''' False when there are no pipes.
    ''' </summary>
    Friend Function OutputNFPAData() As Boolean
        If MaxPipeIndex < 1 Then Return False
        For Each h As String In {"Pipe", "Flow (gpm)", "ID (in)", "Length (ft)", "Friction Loss (psi/ft)", "P Inlet (psia)", "P Outlet (psia)"}
            NFPASpreadSheetControl.Columns.Add(h.Replace(" ", ""), h)
        Next
        For row As Integer = 1 To MaxPipeIndex
            Dim p As Integer = RowToPipe(row)
            With PipeObj(p)
                Dim gpm As Double = If(.rho > 0, Math.Abs(.OutputFlowPipe) / .rho * 448.831, 0)
                Dim length As Double = .LengthTotalFeet
                Dim dp As Double = Math.Abs(.OutputPressureStatic(1) - .OutputPressureStatic(2))
                NFPASpreadSheetControl.Rows.Add(.NumberAndName(False, 1, True), ToSTR(gpm), ToSTR(.IDFeet(diaChangeEnum.diaSolver) * 12), ToSTR(length),
                                                ToSTR(If(length > 0, dp / length, 0)), ToSTR(.OutputPressureStatic(1)), ToSTR(.OutputPressureStatic(2)))
            End With
        Next
        Return True
    End Function
#End Region

End Module
