Option Explicit On

''' <summary>
''' Checks of a model before and after a run. The checks before a run return False (or set
''' an error) when the run cannot go on; the checks after a run add warnings to the messages.
''' </summary>
Partial Module SolveMod

#Region "Before a run"
    ''' <summary>
    ''' Demo versions run no solution: shows why when asked and returns 0. The full program
    ''' (DemoType 0) does not call it.
    ''' </summary>
    Friend Function CheckDemoOK(ByVal ShowMessageBox As Boolean) As Integer
        If ShowMessageBox OrElse Not BatchMode Then
            ShowMessage("Running the solver is not available in this demonstration version.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' With heat transfer modeled, every project fluid needs specific heat data; False (after a
    ''' message) names the fluids without it.
    ''' </summary>
    Friend Function CheckHeatTransferData() As Boolean
        If Not IsHeatTransferModeled() Then Return True
        Dim missing As New List(Of String)
        With ComponentData.SystemData
            For i As Integer = 1 To .NumberOfProjectFluids
                With .ProjectFluid(i)
                    If ChempakFluidIndex() <> i AndAlso Not UnitsExist(.SpecificHeatUnits) Then missing.Add(.FluidName)
                End With
            Next
        End With
        If missing.Count = 0 Then Return True
        If Not BatchMode Then
            ShowMessage("Heat transfer needs specific heat data for: " & String.Join(", ", missing) & ".", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return False
    End Function

    ''' <summary>Every event a multi-condition event lists must exist as a simple ("S...") or multi-condition ("M...") event.</summary>
    Friend Function CheckMultiEventsConsistent() As Boolean
        Dim lists As Object = TransientEventMultiConditionList
        If lists Is Nothing Then Return True
        For Each multi In lists.Values
            For Each key As String In multi.Events
                If key.StartsWith("M") Then
                    If Not TransientEventMultiConditionList.ContainsKey(key) Then Return False
                ElseIf TransientEventSimpleList Is Nothing OrElse Not TransientEventSimpleList.ContainsKey(key) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Junction events located in pipes need those pipes: False (after a message) when an event
    ''' refers to a pipe that is not in the model.
    ''' </summary>
    Friend Function CheckEventPipes() As Boolean
        Dim bad As New List(Of String)
        For j As Integer = 1 To MaxJctIndex
            With JctObj(j)
                If Not .JctHasEvents Then Continue For
                For e As Integer = 0 To 1
                    If .EventParameter(e) < 0 Then Continue For
                    If Pipe_Mod.EventParameterType(.EventParameter(e)) < 0 Then
                        If .EventFirstObjectIndex(e) <= 0 OrElse (Pipe_Mod.EventParameterType(.EventParameter(e)) = -2 AndAlso .EventSecondObjectIndex(e) <= 0) Then
                            bad.Add(.NumberAndName(False, 1, True))
                        End If
                    End If
                Next
            End With
        Next
        If bad.Count = 0 Then Return True
        ShowMessage("These junctions have events in pipes that are not in the model:" & vbNewLine & String.Join(vbNewLine, bad), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        SolverError = SolverErrorEnum.GENERAL_ERROR
        Return False
    End Function

    ''' <summary>An interstage bleed pump must be linked to a junction of the model; ErrorString lists those that are not.</summary>
    Friend Sub CheckInterstageBleedConfigurations(ByRef ErrorFound As Boolean, ByRef ErrorString As String)
        For j As Integer = 1 To MaxJctIndex
            If JctObj(j).JctType <> 17 Then Continue For
            With JctObj(j).JPump
                If .PumpCategory <> GlobalDeclarations.PumpCatEnum.CentrifugalInterstageBleed Then Continue For
                If .LinkData <= 0 OrElse JctIndexFromTag(.LinkData) <= 0 Then
                    If Not ErrorFound Then ErrorString = "These interstage bleed pumps are not linked to a junction of the model:" & vbNewLine
                    ErrorFound = True
                    ErrorString &= "    " & JctObj(j).NumberAndName(False, 1, True) & vbNewLine
                End If
            End With
        Next
    End Sub

    ''' <summary>True when a settling slurry model has solids in any project fluid.</summary>
    Friend Function SolidsExistInModel() As Boolean
        For i As Integer = 1 To SystemData.NumberOfProjectFluids
            If SystemData.ProjectFluid(i).NumSolidsAdded > 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>False (after a message) when a settling slurry is modeled and no fluid has solids.</summary>
    Friend Function ChkFluidSolids() As Boolean
        If SlurryMode() <> slurrymodeEnum.slurrymodeSettling OrElse SolidsExistInModel() Then Return True
        ShowMessage("A settling slurry is modeled but no fluid has solids added.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return False
    End Function
#End Region

#Region "After a run"
    ''' <summary>Notes a disabled global flow or energy balance in the messages.</summary>
    Friend Sub CheckDisabledBalance()
        If Not ComponentData.SolutionData.FlowBalance Then MessageManager.addMessage(MessageMgr.messageTypeEnum.FlowBalanceDisabled, New List(Of String), -1)
        If IsHeatTransferModeled() AndAlso Not ComponentData.SolutionData.EnergyBalance Then MessageManager.addMessage(MessageMgr.messageTypeEnum.EnergyBalanceDisabled, New List(Of String), -1)
    End Sub

    ''' <summary>
    ''' Equivalent lengths of fittings come from tables for pipe sizes up to 24 inches; pipes
    ''' with fittings outside that range are noted.
    ''' </summary>
    Friend Sub CheckEqLengthRange()
        For p As Integer = 1 To MaxPipeIndex
            With PipeObj(p)
                If .PipeTotalEquivLengthFeet > 0 AndAlso .IDFeet(diaChangeEnum.diaSolver) * 12 > 24 Then
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeOutNFPAEquivLenTableRange, New List(Of String) From {.NumberAndName(False, 1, True)}, .Number)
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' A transient run with fewer than 10 time steps between its start and stop times cannot
    ''' resolve the transient: it gets a recommendation to shorten the time step.
    ''' </summary>
    Friend Sub CheckTimingParameters()
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Sub
        Dim dt As Double = TransientControl.TimeStepSeconds
        If dt <= 0 Then Exit Sub
        If (TransientControl.StopTimeSeconds - TransientControl.StartTimeSeconds) / dt < 10 Then
            MessageManager.addMessage(MessageMgr.messageTypeEnum.ImpVacValveRunWithShorterTimeStepAndPipeSections, New List(Of String), -1)
        End If
    End Sub

    ''' <summary>Pressure-based (head) outputs are not meaningful with variable density: noted once.</summary>
    Friend Sub CheckVariableDensityUse()
        If SystemData.VariableProperties > 0 AndAlso SystemData.ConstantDensity = ConstantPropEnum.VariableProp AndAlso ParameterData.PressureType = 0 Then
            MessageManager.addMessage(MessageMgr.messageTypeEnum.NotMeaningfulInVariableDensity, New List(Of String), -1)
        End If
    End Sub

    ''' <summary>Pipes of a settling slurry flowing below their deposition velocity are noted.</summary>
    Friend Sub CheckDepositionVelocity()
        For p As Integer = 1 To MaxPipeIndex
            With PipeObj(p)
                Dim vdep As Double = Solver3.CalcSSLVs(p)
                If vdep <= 0 OrElse .rho <= 0 Then Continue For
                Dim v As Double = Math.Abs(.OutputFlowPipe) / (.rho * .Area(diaChangeEnum.diaSolverReduced)) * 0.3048
                If v < vdep Then MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeNegFlow, New List(Of String) From {.NumberAndName(False, 1, True)}, .Number)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Pumps whose viscosity corrections (HI parameter) change head or flow noticeably are noted;
    ''' corrections beyond the method's range (B above 40) are noted as out of range.
    ''' </summary>
    Friend Sub ChkPumpViscosityCorrections()
        For j As Integer = 1 To MaxJctIndex
            If JctObj(j).JctType <> 17 Then Continue For
            With JctObj(j).JPump
                If .ViscosityCorrection = ViscTypeENUM.VC_None Then Continue For
                If .PumpCH < 0.95 OrElse .PumpCQ < 0.95 Then
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpAffectedByVisc, New List(Of String) From {JctObj(j).NumberAndName(False, 1, True)}, JctObj(j).Number)
                End If
                If .PumpCE > 0 AndAlso .PumpCE < 0.2 Then
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpPropOutsideValidRangeViscCorrection, New List(Of String) From {JctObj(j).NumberAndName(False, 1, True)}, JctObj(j).Number)
                End If
            End With
        Next
    End Sub
#End Region

End Module
