' Produces the solver-side reports and running totals for an analysis. It writes the optimization
' or sizing settings into a list box, checks each control valve result for out-of-range values,
' and adds each timestep's flows and powers into accumulators on pipes and junctions. All three
' routines read and write module-wide state rather than arguments: JctObj, PipeObj,
' OptimizationData, DeltaTime and the Max*Index counts. UpdateAccumulatedData expects this
' timestep's output and summary data to be updated before it runs. ChkControlValveRange pulls
' valve results through the same output getters used for reporting, so the solution must already
' exist when it is called.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Math
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports DevExpress.XtraEditors

Partial Module SolveMod


#Region "UserInterfaceRoutines"

    ''' <summary>
    ''' Appends lines to List1 and never clears it, so the caller decides whether earlier lines
    ''' stay. There are two exclusive paths. When GSC access is in use, it lists the gradient
    ''' parameters and the continuous IPRM/RPRM values, then exits. Otherwise, output appears only
    ''' if automated sizing is used anywhere, and each block below has its own Method or
    ''' OptimizeLevel condition.
    ''' </summary>
    Friend Sub DispDetailedOptInfo(ByRef List1 As ListBox)
        'output Automated Sizing control information for the analysis
        If TypeOf List1 Is AFTListBox Then
            ' A bound list box does not accept direct Items.Add calls, so the binding is dropped
            ' first.
            List1.DataSource = Nothing
        End If

        Dim I As Integer
        ' The early Exit Sub at the end of this branch means the automated sizing listing never
        ' follows a GSC listing.
        If FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
            'define results title and write out current parameters
            With List1
                If OptimizationData.Method <> 5 Then
                    .Items.Add("")
                    .Items.Add("GSC Search Details - Gradient Control Parameters")
                    .Items.Add("")

                    With OptimizationData
                        For I = 1 To .NumDOTCtrlData
                            With .DOTCtrlData(I)
                                List1.Items.Add(.ParamName & "=" & ToSTR(.ParamVal))
                            End With
                        Next I
                    End With
                End If
                If OptimizationData.Method <> 5 Then
                    .Items.Add("")
                    .Items.Add("Actual Parameters Used for GSC Search")
                    .Items.Add("")
                    ' Exactly 20 entries are printed from index 1, so both saved parameter arrays
                    ' must have an upper bound of at least 20.
                    For I = 1 To 20
                        .Items.Add("IPRM(" & ToSTR(I) & ")=" & ToSTR(IPRMSaveContinuous(I)))
                    Next I
                    For I = 1 To 20
                        .Items.Add("RPRM(" & ToSTR(I) & ")=" & ToSTR(RPRMSaveContinuous(I)))
                    Next I
                End If
            End With
            Exit Sub
        End If
        If IsAutomatedSizingUsedAny() Then
            With List1
                'define results title and write out current parameters
                If OptimizationData.Method <> 5 Then
                    .Items.Add("")
                    .Items.Add("Optimization Details - Gradient Control Parameters")
                    .Items.Add("")
                    With OptimizationData
                        For I = 1 To .NumDOTCtrlData
                            With .DOTCtrlData(I)
                                List1.Items.Add(.ParamName & "=" & ToSTR(.ParamVal))
                            End With
                        Next I
                    End With
                End If
                ' Any Method above 5 also passes the earlier "<> 5" test, so the gradient block
                ' and the genetic algorithm block are both printed. With Method 5, only the
                ' discrete block can appear.
                If OptimizationData.Method > 5 Then
                    .Items.Add("")
                    .Items.Add("Optimization Details - Genetic Algorithm  Control Parameters")
                    .Items.Add("")
                    ' The population reported here comes from GetGAPopulation, not from the stored
                    ' GA control parameters listed after it.
                    .Items.Add("Actual Population Size Used = " & ToSTR(GetGAPopulation()))
                    With OptimizationData
                        For I = 1 To .NumGACtrlData
                            With .GACtrlData(I)
                                List1.Items.Add(.ParamName & "=" & ToSTR(.ParamVal))
                            End With
                        Next I
                    End With
                End If
                If OptimizationData.Method <> 5 Then
                    .Items.Add("")
                    .Items.Add("Actual Parameters Used for Continuous Optimization")
                    .Items.Add("")
                    For I = 1 To 20
                        .Items.Add("IPRM(" & ToSTR(I) & ")=" & ToSTR(IPRMSaveContinuous(I)))
                    Next I
                    For I = 1 To 20
                        .Items.Add("RPRM(" & ToSTR(I) & ")=" & ToSTR(RPRMSaveContinuous(I)))
                    Next I
                End If
                ' This depends only on OptimizeLevel, so the discrete parameters can be listed
                ' even when Method is 5.
                If OptimizationData.OptimizeLevel = 5 Then
                    .Items.Add("")
                    .Items.Add("Actual Parameters Used for Discrete Optimization")
                    .Items.Add("")
                    For I = 1 To 20
                        .Items.Add("IPRM(" & ToSTR(I) & ")=" & ToSTR(IPRMSaveDiscrete(I)))
                    Next I
                    For I = 1 To 20
                        .Items.Add("RPRM(" & ToSTR(I) & ")=" & ToSTR(RPRMSaveDiscrete(I)))
                    Next I
                End If
            End With
        End If

    End Sub

#End Region

#Region "AutomatedSizingSolutionDepedsOn Subultine"

    ''' <summary>
    ''' Starts from True and lets either test turn it False: an ET special condition on the
    ''' junction, or any non-empty JctClosedBy text. The index is only read, never changed.
    ''' </summary>
    Private Function SprayJctIsOpen(ByRef JctIndex As Integer) As Boolean
        'check to see if a spray heads jct is open
        'in ET Analysis model, the ET condition exists and jct is closed
        'in Spray Dsn model, the "Off" button was selected and the jct is closed

        SprayJctIsOpen = True

        With JctObj(JctIndex)
            If .SpecialConditionSolver = JunctionCommon.specialconditionTypeSolverEnum.ETConditionExists Then SprayJctIsOpen = False
            If Not String.IsNullOrEmpty(.JctClosedBy) Then SprayJctIsOpen = False
        End With

    End Function

    ''' <summary>
    ''' Walks junctions in row order and reports each control valve whose result falls outside the
    ''' accepted range. JctIsOutsideValidRange starts True for each valve and is set False when the
    ''' valve must be reported; a message is posted only in the False case.
    ''' </summary>
    Private Sub ChkControlValveRange()
        Dim nJunction As Integer
        Dim nRow As Integer
        Dim Value As Single
        Dim JctIsOutsideValidRange As Boolean


        Dim nPeriod As Integer
        Dim nList(1) As Integer 'junction indexes
        Dim Values(1) As Double
        Dim TimeValues(,) As Double
        Dim Period As Double
        Dim MaxTime As Double
        Dim TimeUnits As String
        Dim StartTime As String
        Dim ObjType As Integer
        Dim TimeFirstOpen As String = ""

        For nRow = 1 To MaxJctIndex
            ' Rows are mapped to junction indexes so that messages come out in row order rather
            ' than in storage order.
            nJunction = JctIndexFromRow(nRow)
            If JctObj(nJunction).JctType = JunctionCommon.JctModelTypeEnum.CtrlValve Then
                JctIsOutsideValidRange = True

                ' A bypassed or zero-delta control valve is skipped, and the scan goes on to later
                ' rows.
                If (JctObj(nJunction).ModelStatus = JunctionCommon.ModelStatusTypeEnum.ModelByPass) Or (JctObj(nJunction).ModelStatus = JunctionCommon.ModelStatusTypeEnum.ModelZeroDelta) Then Continue For

                With JctObj(nJunction)
                    Select Case FORMMDI.AnalysisType
                        Case analysisTypeEnum.analysisTypeSteady
                            ' In a steady run only open valves, with empty JctClosedBy, are
                            ' checked, so a closed control valve never produces a message here.
                            If .JctClosedBy = "" Then
                                'open control valve
                                With .JControlValve() 'convert value to %
                                    ' Single-element lists use index 1; index 0 of nList and
                                    ' Values is never used by this routine.
                                    nList(1) = nJunction
                                    ObjType = JunctionCommon.JctModelTypeEnum.CtrlValve
                                    GetValveSumOutputVars(1, nList, Values, ObjType, "", 1, False, -1, False)
                                    Value = CType(Values(1), Single)
                                    ' Results at or below the special output flag value are passed
                                    ' over. Otherwise a value below 0 or above 1 is flagged and
                                    ' shown as a percent. For example, 1.08 is reported as 108,
                                    ' while 0.5 stays unflagged.
                                    If Value > GetSpecialOutputFlags(0, True) Then
                                        If Value < 0 Or Value > 1 Then
                                            JctIsOutsideValidRange = False
                                            Value = Value * 100
                                        End If
                                    End If
                                End With
                            End If

                        Case analysisTypeEnum.analysisTypeTransientXTS
                            'with transient solver, the control valve may become closed.  If that happens,
                            ' the value for that timestep is 0.  Therre is a special condition where the
                            ' control valve may be used in a sealing mode.  Requirement has not been fulfilled yet
                            ' but if it is, we will handle that when we get there.
                            nList(1) = nJunction
                            ' One row for the valve and one column per timestep; the array is
                            ' rebuilt for each control valve visited.
                            ReDim TimeValues(1, TransientControl.TotalTimeSteps)
                            GetValveSumOutputVarsTimeRange(1, nList, TimeValues, JunctionCommon.JctModelTypeEnum.CtrlValve, "", 1, False, -1, -1)
                            ' MaxTime, Period, TimeUnits and StartTime are all filled by
                            ' GetMaxMin2D. The branches below use MaxTime as the peak value, with
                            ' TimeUnits as its time, and Period as a negative value, with
                            ' StartTime as its time.
                            GetMaxMin2D(TimeValues, ComponentData.objtypesEnum.objtypePumpSummary, 1, MaxTime, Period, TimeUnits, StartTime, -1, -1)
                            ' A peak above 1 is flagged and scaled to percent, so a peak of 1.2
                            ' shows as 120, with the time taken from TimeUnits.
                            If MaxTime > 1 Then
                                'above VFMAX
                                JctIsOutsideValidRange = False 'above VFMax
                                TimeFirstOpen = TimeUnits
                                Value = MaxTime * 100
                            Else
                                ' Only reached when the peak is not above 1. A negative Period
                                ' that is still above the special flag value is reported as is,
                                ' with StartTime as the time.
                                If (Period < 0) And (Period > GetSpecialOutputFlags(0, True)) Then
                                    JctIsOutsideValidRange = False 'If value is negative, control valve went close
                                    TimeFirstOpen = StartTime
                                    Value = Period
                                End If
                            End If
                    End Select
                End With
                ' The message carries the junction number and name, then the formatted value.
                ' Transient runs also get a parenthesised time in seconds, and TimeValue tells the
                ' message manager that this extra entry is present.
                If JctIsOutsideValidRange = False Then
                    Dim TimeValue As Boolean = False
                    Dim ValueList As New List(Of String)
                    ValueList.Add(JctObj(nJunction).NumberAndName(False, 1, False))

                    ValueList.Add(FormattedNumber(Value, Value, Value, OutputData.Digits))

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                        TimeValue = True
                        ValueList.Add(AddParen(TimeFirstOpen & " seconds", False))
                    End If
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.CtrValveOutsideValidRange, ValueList,
                                              JctObj(nJunction).Number, TimeValue)


                End If
            End If
        Next nRow

    End Sub

    ''' <summary>
    ''' Integrates rates over time with a rectangle rule: each accumulator gains rate times
    ''' DeltaTime. A flow of 2.0 with DeltaTime 0.5 adds 1.0. TimeIndex -1 is passed to every
    ''' getter, so all reads use the same time selection.
    ''' </summary>
    Private Sub UpdateAccumulatedData()
        'add one record to accumulated data tables (Junctions and extended FracFlow data)
        'at each timestep (after inputdata update, output data update for hydraulic part of timestep, and summary data update)

        Dim SolidsMassFlow() As Double, SolidsVolumeFlow() As Double
        Dim JunctionFlow() As Double, JunctionVolFlow() As Double
        Dim TimeIndex As Integer = -1

        ' Solids flows exist only in settling slurry mode, and the pipe loop below reads these
        ' arrays under the same test, so they are allocated whenever they are used.
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
            Dim NumPipes As Integer = MaxPipeIndex
            Dim PipeList(NumPipes) As Integer
            FillPipeArray(ObjSelectEnum.ObjSelectAll, PipeList, NumPipes, False, -1)
            ReDim SolidsMassFlow(NumPipes), SolidsVolumeFlow(NumPipes)
            GetSlurryOutputVars(NumPipes, PipeList, SolidsMassFlow, SlurryOutputEnum.slurryoutMdotSolids, "", 0, False, TimeIndex, False)
            GetSlurryOutputVars(NumPipes, PipeList, SolidsVolumeFlow, SlurryOutputEnum.slurryoutQSolids, "", 0, False, TimeIndex, False)
        End If

        Dim PNum As Integer
        For PNum = 1 To MaxPipeIndex
            With PipeObj(PNum)
                ' Total pipe flow is accumulated for every pipe whatever the slurry mode.
                .OutputFlowAccPipe = .OutputFlowAccPipe + .OutputFlowPipe * DeltaTime
                If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                    ' Values are read by pipe index PNum, which relies on the pipe list filled
                    ' above holding pipes in index order.
                    .OutputSolidMassFlowAcc = .OutputSolidMassFlowAcc + SolidsMassFlow(PNum) * DeltaTime
                    .OutputSolidVolFlowAcc = .OutputSolidVolFlowAcc + SolidsVolumeFlow(PNum) * DeltaTime
                End If
            End With
        Next PNum

        ' The solids arrays are reused here, resized to junction count, to hold overall junction
        ' mass and volume flow.
        ReDim SolidsMassFlow(MaxJctIndex), SolidsVolumeFlow(MaxJctIndex)
        ReDim JunctionFlow(MaxJctIndex), JunctionVolFlow(MaxJctIndex)

        Dim nJunction As Integer
        GetJctOutputVars(SolidsMassFlow, JunctionCommon.OutputTypeEnum.OutputMassflowOverall, "", 0, False, TimeIndex, False, 3, True)
        GetJctOutputVars(SolidsVolumeFlow, JunctionCommon.OutputTypeEnum.OutputVolumeFlowOverall, "", 0, False, TimeIndex, False, 3, True)
        GetJctOutputVars(JunctionFlow, JunctionCommon.OutputTypeEnum.OutputMassflowThru, "", 0, False, TimeIndex, False, 3, True)
        GetJctOutputVars(JunctionVolFlow, JunctionCommon.OutputTypeEnum.OutputVolumeFlowThru, "", 0, False, TimeIndex, False, 3, True)

        For nJunction = 1 To MaxJctIndex
            With JctObj(nJunction)
                .OutputMassFlowAcc = .OutputMassFlowAcc + SolidsMassFlow(nJunction) * DeltaTime
                .OutputVolFlowAcc = .OutputVolFlowAcc + SolidsVolumeFlow(nJunction) * DeltaTime
                ' Overall flows are always accumulated, but through-flows are added only when they
                ' exceed the special output flag value, so flagged results do not enter the
                ' totals.
                If JunctionFlow(nJunction) > GetSpecialOutputFlags(0, True) Then .OutputMassFlowThruAcc = .OutputMassFlowThruAcc + JunctionFlow(nJunction) * DeltaTime
                If JunctionVolFlow(nJunction) > GetSpecialOutputFlags(0, True) Then .OutputVolFlowThruAcc = .OutputVolFlowThruAcc + JunctionVolFlow(nJunction) * DeltaTime
            End With
        Next nJunction

        ' Pumps are gathered in junction index order into a 1-based list. The second loop walks
        ' junctions in the same order, so Row matches each pump's position in that list. For
        ' example, with pumps at junctions 3 and 7, junction 7's results sit in row 2.
        If ComponentData.NumberOfComponentTypes(ComponentDefinitionTypeEnum.PumpType) > 0 Then
            Dim NumPumpJcts As Integer = 0
            Dim PumpJctIndex(ComponentData.NumberOfComponentTypes(ComponentDefinitionTypeEnum.PumpType)) As Integer
            For nJunction = 1 To MaxJctIndex
                If JctObj(nJunction).JctType = JunctionCommon.JctModelTypeEnum.Pump Then
                    NumPumpJcts += 1
                    PumpJctIndex(NumPumpJcts) = nJunction
                End If
            Next nJunction

            Dim HasViscousCorrections As Boolean
            ' The viscous correction setting is read once and passed to every pump getter, so all
            ' six quantities are fetched consistently.
            HasViscousCorrections = ViscousPumpCorrectionsExist(0)
            Dim PumpFlow(NumPumpJcts) As Double
            Dim PumpVolFlow(NumPumpJcts) As Double
            Dim OverallPower(NumPumpJcts) As Double
            Dim IdealPower(NumPumpJcts) As Double
            Dim ShaftPower(NumPumpJcts) As Double
            Dim MotorPower(NumPumpJcts) As Double
            GetPumpSumOutputVars(NumPumpJcts, PumpJctIndex, PumpFlow, pumpsumOutputEnum.pumpsumMassFlow, "", 0, HasViscousCorrections, False, TimeIndex, False)
            GetPumpSumOutputVars(NumPumpJcts, PumpJctIndex, PumpVolFlow, pumpsumOutputEnum.pumpsumVolumeFlow, "", 0, HasViscousCorrections, False, TimeIndex, False)
            GetPumpSumOutputVars(NumPumpJcts, PumpJctIndex, OverallPower, pumpsumOutputEnum.pumpsumOverallPower, "", 0, HasViscousCorrections, False, TimeIndex, False)
            GetPumpSumOutputVars(NumPumpJcts, PumpJctIndex, IdealPower, pumpsumOutputEnum.pumpsumIdealPower, "", 0, HasViscousCorrections, False, TimeIndex, False)
            GetPumpSumOutputVars(NumPumpJcts, PumpJctIndex, ShaftPower, pumpsumOutputEnum.pumpsumShaftPower, "", 0, HasViscousCorrections, False, TimeIndex, False)
            GetPumpSumOutputVars(NumPumpJcts, PumpJctIndex, MotorPower, pumpsumOutputEnum.pumpsumMotorPower, "", 0, HasViscousCorrections, False, TimeIndex, False)
            Dim Row As Integer = 0
            For nJunction = 1 To MaxJctIndex
                If JctObj(nJunction).JctType = JunctionCommon.JctModelTypeEnum.Pump Then
                    With JctObj(nJunction).JPump
                        Row += 1 'PumpSumRow(nJunction)
                        .OutputMassFlowAcc += PumpFlow(Row) * DeltaTime
                        .OutputVolFlowAcc += PumpVolFlow(Row) * DeltaTime
                        ' Power rates are multiplied by the Convert_To_kW_hr("Btu") factor before
                        ' being integrated over DeltaTime.
                        .OutputOverallPowerAcc += OverallPower(Row) * Convert_To_kW_hr("Btu") * DeltaTime
                        .OutputIdealPowerAcc += IdealPower(Row) * Convert_To_kW_hr("Btu") * DeltaTime
                        .OutputShaftPowerAcc += ShaftPower(Row) * Convert_To_kW_hr("Btu") * DeltaTime
                        .OutputMotorPowerAcc += MotorPower(Row) * Convert_To_kW_hr("Btu") * DeltaTime

                    End With
                End If
            Next nJunction
        End If

        ' All valve-like junction types share one list. The array size counts three-way valves
        ' twice because each one takes two entries.
        If NumberOfComponentTypes(ComponentDefinitionTypeEnum.ValveType) + NumberOfComponentTypes(ComponentDefinitionTypeEnum.ControlValveType) + NumberOfComponentTypes(ComponentDefinitionTypeEnum.CheckValveType) + NumberOfComponentTypes(ComponentDefinitionTypeEnum.ReliefValveType) + NumberOfComponentTypes(ComponentDefinitionTypeEnum.ThreeWayValveType) > 0 Then
            Dim NumValveJcts As Integer = 0
            Dim ValveJctIndex(NumberOfComponentTypes(ComponentDefinitionTypeEnum.ValveType) + NumberOfComponentTypes(ComponentDefinitionTypeEnum.ControlValveType) + NumberOfComponentTypes(ComponentDefinitionTypeEnum.CheckValveType) + NumberOfComponentTypes(ComponentDefinitionTypeEnum.ReliefValveType) + 2 * NumberOfComponentTypes(ComponentDefinitionTypeEnum.ThreeWayValveType)) As Integer
            For nJunction = 1 To MaxJctIndex
                Select Case JctObj(nJunction).JctType
                    Case JunctionCommon.JctModelTypeEnum.Valve, JunctionCommon.JctModelTypeEnum.CtrlValve, JunctionCommon.JctModelTypeEnum.CheckValve, JunctionCommon.JctModelTypeEnum.ReliefValve, JunctionCommon.JctModelTypeEnum.ThreeWayValve
                        NumValveJcts += 1
                        ValveJctIndex(NumValveJcts) = nJunction
                        If JctObj(nJunction).JctType = JunctionCommon.JctModelTypeEnum.ThreeWayValve Then
                            NumValveJcts += 1
                            ValveJctIndex(NumValveJcts) = -nJunction ' use negative number for line 2
                        End If
                End Select
            Next nJunction
            Dim ValveFlow(NumValveJcts) As Double
            Dim ValveVolFlow(NumValveJcts) As Double
            ' Results come back in list order: ValveFlow feeds the mass accumulators and
            ' ValveVolFlow feeds the volume accumulators below.
            GetValveSumOutputVars(NumValveJcts, ValveJctIndex, ValveFlow, 3, "", 0, False, TimeIndex, False)
            GetValveSumOutputVars(NumValveJcts, ValveJctIndex, ValveVolFlow, 2, "", 0, False, TimeIndex, False)
            Dim Row As Integer = 0
            ' The walk matches the list-building loop: one Row step per ordinary valve and two per
            ' three-way valve, so each row lines up with its list entry.
            For nJunction = 1 To MaxJctIndex
                Select Case JctObj(nJunction).JctType
                    Case JunctionCommon.JctModelTypeEnum.Valve
                        With JctObj(nJunction).JValve
                            Row += 1
                            .OutputMassFlowAcc += ValveFlow(Row) * DeltaTime
                            .OutputVolFlowAcc += ValveVolFlow(Row) * DeltaTime
                        End With
                    Case JunctionCommon.JctModelTypeEnum.CtrlValve
                        With JctObj(nJunction).JControlValve
                            Row += 1
                            .OutputMassFlowAcc += ValveFlow(Row) * DeltaTime
                            .OutputVolFlowAcc += ValveVolFlow(Row) * DeltaTime
                        End With
                    Case JunctionCommon.JctModelTypeEnum.CheckValve
                        With JctObj(nJunction).JCheckValve
                            Row += 1
                            .OutputMassFlowAcc += ValveFlow(Row) * DeltaTime
                            .OutputVolFlowAcc += ValveVolFlow(Row) * DeltaTime
                        End With
                    Case JunctionCommon.JctModelTypeEnum.ReliefValve
                        With JctObj(nJunction).JReliefValve
                            Row += 1
                            .OutputMassFlowAcc += ValveFlow(Row) * DeltaTime
                            .OutputVolFlowAcc += ValveVolFlow(Row) * DeltaTime
                        End With
                    Case JunctionCommon.JctModelTypeEnum.ThreeWayValve
                        With JctObj(nJunction).JThreeWayValve
                            Row += 1
                            .OutputMassFlowAcc1 = .OutputMassFlowAcc1 + ValveFlow(Row) * DeltaTime
                            .OutputVolFlowAcc1 = .OutputVolFlowAcc1 + ValveVolFlow(Row) * DeltaTime
                            Row += 1
                            .OutputMassFlowAcc2 = .OutputMassFlowAcc2 + ValveFlow(Row) * DeltaTime
                            .OutputVolFlowAcc2 = .OutputVolFlowAcc2 + ValveVolFlow(Row) * DeltaTime
                        End With
                End Select
            Next nJunction
        End If

        ' Same gather-then-walk pattern as the pumps, with heat transfer rate integrated into
        ' OutputEnergyAcc alongside the mass and volume flows.
        If ComponentData.NumberOfComponentTypes(ComponentDefinitionTypeEnum.HeatExchType) > 0 Then
            Dim NumHeatExchJcts As Integer = 0
            Dim HeatExchJctIndex(ComponentData.NumberOfComponentTypes(ComponentDefinitionTypeEnum.HeatExchType)) As Integer
            For nJunction = 1 To MaxJctIndex
                If JctObj(nJunction).JctType = JunctionCommon.JctModelTypeEnum.HeatExchanger Then
                    NumHeatExchJcts += 1
                    HeatExchJctIndex(NumHeatExchJcts) = nJunction
                End If
            Next nJunction
            Dim HeatExchFlow(NumHeatExchJcts) As Double
            Dim HeatExchVolFlow(NumHeatExchJcts) As Double
            Dim HeatExchHeatTransfer(NumHeatExchJcts) As Double
            GetHexSumOutputVars(NumHeatExchJcts, HeatExchJctIndex, HeatExchFlow, HeatExchSumDataOutputEnum.HexMassflowOverall, "", 0, False, TimeIndex, False)
            GetHexSumOutputVars(NumHeatExchJcts, HeatExchJctIndex, HeatExchVolFlow, HeatExchSumDataOutputEnum.HexVolumeflowOverall, "", 0, False, TimeIndex, False)
            GetHexSumOutputVars(NumHeatExchJcts, HeatExchJctIndex, HeatExchHeatTransfer, HeatExchSumDataOutputEnum.HexHeatTransfer, "", 0, False, TimeIndex, False)
            Dim Row As Integer = 0
            For nJunction = 1 To MaxJctIndex
                If JctObj(nJunction).JctType = JunctionCommon.JctModelTypeEnum.HeatExchanger Then
                    With JctObj(nJunction).JHeatExch
                        Row += 1 'HexSumRow(nJunction)
                        .OutputMassFlowAcc += HeatExchFlow(Row) * DeltaTime
                        .OutputVolFlowAcc += HeatExchVolFlow(Row) * DeltaTime
                        .OutputEnergyAcc += HeatExchHeatTransfer(Row) * DeltaTime
                    End With
                End If
            Next nJunction
        End If
    End Sub

#End Region

End Module
