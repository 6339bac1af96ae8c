Option Compare Text
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports MatLibFathom12
Imports C1.Win.C1FlexGrid
Imports System.Text
Imports System.Math
Imports ThermoClass
Imports Solvers
Imports Optimization_Mod

Partial Module SolveMod
#Region "Module Level Const Declarations"
    'Flag constants for "Setup_Tee_Junction" function
    Private Const LEFT_TO_RIGHT As Integer = 1
    Private Const RIGHT_TO_LEFT As Integer = 2
    Private Const NEITHER As Integer = 4

#End Region

#Region "Module Level Variable Declarations"

    Private LastDisplayTime As Single
    Private FlowAtEqnJct() As Single
    '
    Private Pressure_Tol_Factor_Abs As Single   '2*ABS command in Sol program
    Private Flow_Tol_Factor_Abs As Single       '1*ABS command in Sol program
    Private AbsFlowTolerance As Single          '1*ABS command in Sol program
    Private RelFlowTolerance As Single
    Private AbsPressureTolerance As Single      '2*ABS command in Sol program
    Private RelPressureTolerance As Single
    Friend AbsTemperatureEnthalpyTolerance As Single    'when Temperature or enthalpy input, maybe given a temperature or enthalpy tolerance rather than using the pressure tolerance
    Friend RelTemperatureEnthalpyTolerance As Single

    Friend P_Exit() As Single
    Private SpecialJctsInModel As Boolean
    Friend Temperature_InFlowPipe() As Double

    Private C_System(,) As Double

    Friend Mw_Prop() As Single
    Friend Temp_Prop() As Integer
    Private RefTemp() As Single
    Private RefEnthalpy() As Single

    'High and Low Temperature Limits around the available scaled table points
    Private MaxTemperatureLimit As Double
    Private MinTemperatureLimit As Double
    '
    Friend MaxPressureLimit As Double
    Friend MinPressureLimit As Double
    Friend IgnoreTPLimits As Boolean
    '
    Friend JctFluidSource() As Boolean
    ' JctFluidSource(jct) = True if the jet's fluid is from a tank or reservoir or
    '                           a TANKSIM type component is connected to it
    '                     = False if the junction
    Friend History() As HistoryInfo
    Friend SolverError As SolverErrorEnum
    '
    Friend RunCompleteFlag As Integer        'flag to turn off the saving of output files (used in optimization when no data is saved)
    ''' <summary>
    ''' Written with RunCompleteFlag and RunTerminatedTime in the DataType 7 archive record.
    ''' </summary>
    Friend RunTerminatedTimeStep As Integer  'transient run terminates at end of this time step. Transient run.
    Friend RunTerminatedTime As Single       'transient run terminates at end of this time. Transient run.
    '
    Friend G As Single ' Acceleration Constant
    Friend DT_In() As Single ' Delta T Inlet
    Friend DT_Out() As Single ' Delta T Outlet
    Friend HistoryNumber As Integer
    Friend JctIndexFromRow() As Integer 'Current jct index (subscript of Fathom array list) given the row #
    Friend PipeIndexFromRow() As Integer 'Current pipe index (subscript of Fathom array list) given the row #
    Friend PipeTagArray() As Integer
    Friend JctTagArray() As Integer
    Private maxIter As Integer
    Private NEQNS As Short
    Private diameter() As Double
    Friend JctConstant(,) As Single
    Private JctNumOfEqn() As Integer
    Friend KLJ_UpJctFlowPositive() As Single    'loss coefficient used in the pressure calculations
    Friend KLJ_UpJctFlowNegative() As Single
    Friend KLJ_DownJctFlowPositive() As Single
    Friend KLJ_DownJctFlowNegative() As Single
    '
    Private UserRelax As Integer            'not used
    Private FlowRelax As Single
    Private PressureRelax As Single     'not used
    Friend StartDateAndTime As String       'date and time at start of solution (for output file)
    Private VersionRunForArchive As String  'examples: Fathom Alpha, etc, for archive file
    Friend ProtectCheckTime As Single
    Private Exec_Time As Single  'execution time for solution
    Private TotalOptimizationCalls As Integer
    '
    Friend TotalPIterations As Integer      'Total number of pressure iterations
    Friend TotalTHIterations As Integer     'Total number of temperature and enthalpy iterations
    Friend TotalCIterations As Integer      'Total number of compressibility iterations
    Friend TotalFlowIterations As Integer   'Total number of flowrate iterations

    Private NumSpecialValveChange As Integer
    ''' <summary>
    ''' Used from index 1 through NumSpecialValveChange and archived with a length before each
    ''' entry.
    ''' </summary>
    Private SpecialValveChange() As String
    Private JctAlreadyChecked() As Integer
    '
    Private NumToppingJcts As Integer
    Private ToppingJctIndex() As Integer
    Private SetToppingJctIndex() As Integer
    Private SetToppingPres() As Double
    '
    Friend SolverCancelFlag As Boolean    'set to true when solver is cancelled
    Friend ErrorTrap As Boolean                                 'make this true to trap errors on debug
    Friend CurrentOptimizationStatus As Integer
    '
    Private MultiScenarioOutputWarningExists As Boolean
    '
#End Region

#Region "Constant Declarations"
    'Both US and SI units are useful depending on numerical values ex. density
    Friend Const JCON As Double = 25036.849038259825#    'kg/m3 to psi/ft
    Friend Const pCon As Double = 0.0002158399718807119#  '(lbm/in3 to kg/m3         ' pcon is the factor to convert lbm/in3 to kg/m3
    Friend Const RCON As Double = 5.40395279239963#     'sq rt (in)(lbf/lbm)(ft/sec) ' RCON is the conversion from head loss (ft) to velocity (ft/sec)

    ' Flag constants
    'To convert a cvalve's Cv value to CdA  in US units, multiply the Cv by this constant
    Friend Const CV_TO_CdA As Double = 0.00018279880617578758#       'ft/sec

    ' English and SI units for property definitions
    Friend Const CP_PRESSURE_UNITS As String = "Pascals"
    Friend Const CP_TEMPERATURE_UNITS As String = "deg. K"
    Friend Const CP_DENSITY_UNITS As String = "kg/m3"
    Friend Const CP_ENTHALPY_UNITS As String = "kJ/kg"
    Friend Const CP_ENTROPY_UNITS As String = "kJ/kg-K"
    Friend Const CP_SPECHEAT_P_UNITS As String = "kJ/kg-K"
    Friend Const CP_VISCOSITY_UNITS As String = "kg/sec-m"
    Friend Const CP_CONDUCTIVITY_UNITS As String = "W/m-K"
    '
    Friend CP_HighTemp As Single
    Friend CP_LowTemp As Single
    Friend CP_HighPressure As Single
    Friend CP_LowPressure As Single
    Friend UpdateChempakEveryCall As Boolean
    Friend CP_ErrorValue As Single 'should be in input.dat file -- used to inform solver of error conditions

    'The following two variables used for solver diagnostics file.
    Friend NumberOfPureFluids As Integer

    Friend PureFluidNameAlias() As String
    Friend PureFluidNames() As String
    Friend PureFluidIR() As Long
    Friend MassFractionHolder() As Single   'use when converting to and from mass fractions in the solver
    Friend MoleFractionHolder() As Single   'use when converting to and from mole fractions in the solver
    Friend Const MASS_TO_MOLE As Integer = 1
    Friend Const MOLE_TO_MASS As Integer = 2

    'assigned in the new MslSetConductivityAndTemperatureLimits function
    'and uses the cell page information to determine which temperatures to use in calculation of
    'conductivity, specific heat and other properties.
    Friend Const UPSTREAM As Integer = 1
    Friend Const DOWNSTREAM As Integer = 2
    Friend Const BOTH As Integer = 3

    'Required to call MslAirConductivity and MslWaterConductivity.
    Friend ConductivityObj As InsulationMaterialThermal

    'counter used to geve multiple error traps on DQNLSQ function to avoid convergence problems
    Friend numErrorTraps As Integer

    'The LowestFlowChange variable tracks the lowest relative flow change
    'in the loop for all iterations . Later used to relax the flow rates
    'if it appears the solver is not converging to a solution.
    Private LowestRelFlowChange As Single
    Private LowestAbsFlowChange As Single   'this flow change is the largest change in flow between iterations expressed as an absolute difference
    Private NumIterationsSinceFlowChangeLowered As Integer

    'genetic algorithm changes
    Friend GAFailed As Boolean
    Friend SolverFailed As Integer
    Friend UserStopGA As Boolean

    Friend NumSolverLegObjs As Integer
    Friend SolverLegObj() As SolverLegObject
    Private NumLegsBeingChecked As Integer
    Private LegsBeingChecked() As Integer
    Private LegCheckedStartJctIndex() As Integer   'contains the starting jct index to check for each leg
    Private NumSolverLoopObjs As Integer
    Private SolverLoopObj() As Loop_Cls
    Private BatchFlagPrintOutput As Boolean    'these global flags are used by the solver when running a deterministic batch
    Private BatchFlagSaveOutputFile As Boolean  'and not used otherwise
    Private BatchFlagExportOutput As Boolean
    Private BatchFlagSavePDFFile As Boolean
    Friend BatchFlagConvertFiles As Boolean

    'variables used to set up the parameters common to all transient output files
    Friend NumEventMessagesAllJcts As Integer
    Private EventsExist As Boolean
    Private TransientStartTimeSeconds As Single
    Private TransientStopTimeSeconds As Single
    Private AllowExtrapolation As Boolean
    Private DeltaTime As Single
    Private StartTimeStep As Integer

    Friend TransientSolverError As SolverErrorEnum  'returned to the stochastic batch solver. Deterministic batch solver uses the SolverError variable above.
    Friend BatchErrorArrayString As String
    Friend BatchErrorArray() As String
    Friend NumBatchErrorArray As Integer

    Private NumTransientIterations As Integer
    Private NumFiniteTanks As Integer

    'this is for multi-scenario output data
    Friend MSOutputExists As Boolean
    Private MSJctOutput As MultiScenarioOutput
    Private MSPumpSumOutput As MultiScenarioOutput
    Private MSValveSumOutput As MultiScenarioOutput
    Private MSHexSumOutput As MultiScenarioOutput
    Private MSTankSumOutput As MultiScenarioOutput
    Private MSSlurryOutput As MultiScenarioOutput
    ''' <summary>
    ''' Indexed by the MSOutScenIndex of an output item, not by grid row.
    ''' </summary>
    Private MSOutputScenarioColor() As Color                'array containing the color for each scenario
    Private MSOutputMsgManager() As MessageMgr

    'this replaces the MASTER object in the old MS_Output_Mod  module. A cache of these objects for each MData file
    Friend OutputDataFromArchive As Boolean                 'set to true if the data being output is from the archive file created during
    'the run, set to false if the output is being setup from a data file

    'if we are unable to find a converged solution of the loop equations (not temps, enthalpies, fluid conc, etc...)
    'after we have tried lowering the flow rates and flow rate tolerance once, lower the flow rates and flow tolerances
    'even further and try the entire solution again.  = true = a flow solution WAS found.
    Private NonConvergedFlowSolutionFound As Boolean
    Private NumTriesToFindNonConvergedFlowSolution As Integer
    ''' <summary>
    ''' Both lowered values are written to the DataType 1 archive record.
    ''' </summary>
    Private FlowRelaxLoweredVal As Single
    Private FlowTolLoweredVal As Single
#End Region

    Friend MatLibTest As New MatLibF12
    Private API674DataLines As New List(Of String)
    Private API674WarningLines As New List(Of String)
    Private API618DataLines As New List(Of String)
    Friend EventMessagesByTimeList As New List(Of String)
    Friend EventJctNumberByTimeList As New List(Of Integer)
    Friend EventMessagesActualTimeList As New List(Of Single)

#Region "Get Property Functions"

    ''' <summary>
    ''' Nothing after ClearMSOutputParams until multi-scenario output is rebuilt.
    ''' </summary>
    Friend ReadOnly Property GetMSValveSumOutput As MultiScenarioOutput
        Get
            Return MSValveSumOutput
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The same Exec_Time is written to the archive record for DataType 1.
    ''' </summary>
    Friend Function GetExecutionTime() As Single
        Return Exec_Time
    End Function

#Region "Archive Info"
    ''' <summary>
    ''' Clears the builder and fills it with one comma-separated record chosen by DataType: 1 run
    ''' statistics, 2 special valve messages, 3 optimization settings, 7 transient stop point. Any
    ''' other DataType leaves the builder empty. The field order is the written record layout, so
    ''' reordering changes the archive content.
    ''' </summary>
    Friend Sub ArchiveGeneralInfo(ByRef DataType As Integer, ByVal LocalStringBuilder As StringBuilder)
        LocalStringBuilder.Clear()  'Empty the string builder
        Dim i As Integer

        Select Case DataType
            Case 1  'solution iteration information and total lapsed execution time
                LocalStringBuilder.Append(StartDateAndTime)
                LocalStringBuilder.Append("," & CDecimalWrite(ToSTR(Exec_Time)))
                LocalStringBuilder.Append("," & ToSTR(FORMOutput.WarningLevel))
                LocalStringBuilder.Append("," & ToSTR(TotalPIterations))
                LocalStringBuilder.Append("," & ToSTR(TotalTHIterations))
                LocalStringBuilder.Append("," & ToSTR(TotalFlowIterations))
                LocalStringBuilder.Append("," & ToSTR(TotalOptimizationCalls))
                LocalStringBuilder.Append("," & CDecimalWrite(ToSTR(FlowRelaxLoweredVal)))
                LocalStringBuilder.Append("," & CDecimalWrite(ToSTR(FlowTolLoweredVal)))
                ' The record is comma-delimited; the version text passes through RemoveFluidComma
                ' before it is joined.
                LocalStringBuilder.Append("," & RemoveFluidComma(VersionRunForArchive, "", True))
            Case 2  'special valve changed messages
                LocalStringBuilder.Append(ToSTR(NumSpecialValveChange))
                ' SpecialValveChange is used from index 1 through NumSpecialValveChange.
                For i = 1 To NumSpecialValveChange
                    ' Each message is preceded by its length, so the text can be read back by
                    ' length even when it contains commas.
                    LocalStringBuilder.Append("," & SpecialValveChange(i).Length)
                    LocalStringBuilder.Append("," & SpecialValveChange(i))
                Next
            Case 3  'optimization settings used by the solver
                ' With no optimization level set, nothing is written and the record stays empty.
                If OptimizationData.OptimizeLevel > 0 Then
                    LocalStringBuilder.Append(ToSTR(GetNumDesignVariables()))
                    LocalStringBuilder.Append("," & ToSTR(GetNumConstraints()))
                    ' When the user's cost units don't exist, the cost units are reset before the
                    ' objective value is read.
                    If Not UnitsExist(CostSettings.UserCostUnits) Then Call SetOutputCostUnits(-1, 0)
                    LocalStringBuilder.Append("," & CDecimalWrite(ToSTR(GetObjectiveValue(1, False))))
                    LocalStringBuilder.Append("," & CDecimalWrite(ToSTR(OptimizationData.ObjScaleFactor)))
                    LocalStringBuilder.Append("," & CBooleanWrite(InitialObjectiveFeasible))
                    LocalStringBuilder.Append("," & CDecimalWrite(ToSTR(InitialObjectiveValue)))
                End If
            Case 7  'transient run to time outputs
                LocalStringBuilder.Append(RunCompleteFlag.ToString)
                LocalStringBuilder.Append("," & RunTerminatedTimeStep.ToString)
                LocalStringBuilder.Append("," & CDecimalWrite(RunTerminatedTime.ToString))
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Returns 0 to let the solver continue and -1 when the run is cancelled; in the cancel case
    ''' SolverError is also set to CANCEL_SOLVER. SolverCancelFlag is tested first, so it cancels
    ''' the run even when no progress form exists.
    ''' </summary>
    Friend Function CancelSolver() As Integer        'sets the global SolverError enum value and returns the value to call solver

        CancelSolver = 0
        If SolverCancelFlag Then
            SolverError = SolverErrorEnum.CANCEL_SOLVER
            CancelSolver = -1
            Exit Function
        End If

        ' With no progress form, only SolverCancelFlag can stop the run and no pause is possible.
        If FORMSolutionProgress Is Nothing Then Exit Function
        If FORMSolutionProgress.Cancelled Then
            SolverError = SolverErrorEnum.CANCEL_SOLVER
            CancelSolver = -1
            Exit Function
        ElseIf FORMSolutionProgress.Paused Then
            ' The elapsed-time stopwatch is halted so paused time is not counted. It is started
            ' again only when the run resumes, not when the run is cancelled from the pause.
            SolverTimeElapsed.Stop()
            ' While paused, window messages keep being processed so the progress form can still be
            ' resumed or cancelled. The loop ends only when the pause clears or SolverCancelFlag
            ' is set, so a paused run waits here with no time limit.
            Do Until Not FORMSolutionProgress.Paused Or SolverCancelFlag  'make sure system isn't frozen
                Application.DoEvents()
            Loop
            If SolverCancelFlag Then
                SolverError = SolverErrorEnum.CANCEL_SOLVER
                CancelSolver = -1
                Exit Function
            End If
            SolverTimeElapsed.Start()
        End If

    End Function

    ''' <summary>
    ''' Writes DF rows 1 to NEQNS, each followed by its FVctr value, as tab-separated lines to the
    ''' debug file or the clipboard. Both arrays are used from index 1 and must hold at least NEQNS
    ''' entries.
    ''' </summary>
    Friend Sub dbgPrintDFandFVector(ByRef DF(,) As Double, ByRef FVctr() As Double, Optional ByVal SendToGenDebugFile As Boolean = False)
        Dim i, j As Integer
        Dim DFStr, FVctrStr As String

        ' The clipboard is cleared even when the output goes to the debug file.
        My.Computer.Clipboard.Clear()

        DFStr = ""
        FVctrStr = ""
        For i = 1 To NEQNS
            DFStr = ""
            For j = 1 To NEQNS
                DFStr = DFStr & Format(DF(i, j), "0.00000e+000") & "  "

                If j > 1 Then FVctrStr = FVctrStr & vbTab
                FVctrStr = FVctrStr & ToSTR(DF(i, j))
            Next
            DFStr = DFStr & " | " & Format(FVctr(i), "0.00000e+000")
            ' One line per equation, so the text pastes into a spreadsheet as an NEQNS by NEQNS +
            ' 1 table.
            FVctrStr = FVctrStr & vbTab & ToSTR(FVctr(i)) & vbCrLf
        Next
        If SendToGenDebugFile Then
            Call WriteDebugLineToFile(FVctrStr, 0, "", 1, 0, False)
        Else : My.Computer.Clipboard.SetText(FVctrStr)
        End If
        '
    End Sub

    ''' <summary>
    ''' Fills the slurry grid with one row per item in MSSlurryOutput and one column per parameter,
    ''' in the user's display order. With SetupOutput True the grid is rebuilt and its tab page
    ''' added. With False only cell text is rewritten, which relies on the grid already having the
    ''' same row and column counts. A TimeStep below zero is a steady result; zero or above puts
    ''' that time step in the corner header.
    ''' </summary>
    Private Sub DispSlurryOutput(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        Dim ColVar() As Double
        Dim ScenRow As Integer
        Dim i As Integer
        Dim ColMax, ColMin As Double
        Dim PIndex As Integer
        Dim NumRows As Integer
        Dim NumCols As Integer
        '
        Dim SlurryParamArray() As SlurryOutputEnum
        Dim SlurryParamArrayUnits() As String
        Dim ParamCount As Integer
        Dim SlurryScenArray() As Integer
        Dim UnitsString As String
        Dim UnitIndex As Integer
        Dim BandedRows As Boolean
        Dim ScenColors As Boolean
        Dim ParamCol As Integer
        Dim PColor As System.Drawing.Color
        '
        If Workspace_Mod.SlurryMode = slurrymodeEnum.slurrymodeSettling Then
            'Force the slurry output to also output the results that are in
            'slurry output params and transient slurry output params. A change
            'in the settling/slurry model forces the output resequence function
            'to be called.
            Call ChangeSlurryOutputParameters(SlurryOutputParams)
            Call ChangeSlurryOutputParameters(SlurryTransOutputParams)
        End If
        '
        If OutputData.MultiScenDisplay = MultiScenarios.Single_Scenario Then
            BandedRows = False
            ScenColors = False
        Else : BandedRows = True
            ScenColors = True
        End If

        If OutputData.NumSlurryParamsUsed = 0 Then Exit Sub         'no data to output
        '
        ReDim SlurryParamArray(OutputData.NumSlurryParamsUsed)
        ReDim SlurryParamArrayUnits(OutputData.NumSlurryParamsUsed)
        ParamCount = 0  'array index start at one and increase by one to avoid the zeroth index of the defined array
        'display params in the order set by the user
        For i = 1 To OutputData.NumSlurryParamsUsed
            ParamCount = ParamCount + 1
            SlurryParamArray(ParamCount) = CType(OutputData.DisplayOrderSlurry(i).ParamID, SlurryOutputEnum)
            SlurryParamArrayUnits(ParamCount) = OutputData.DisplayOrderSlurry(i).OutputDisplayUnits
            ' Records each parameter's grid column on its display-order entry.
            OutputData.DisplayOrderSlurry(i).GridColumn = ParamCount
        Next i

        NumRows = MSSlurryOutput.NumItems
        If NumRows = 0 Then Exit Sub 'return if no scenarios to evaluate
        ReDim SlurryScenArray(NumRows)
        For ScenRow = 1 To NumRows
            SlurryScenArray(ScenRow) = MSSlurryOutput.Item(ScenRow)
        Next
        ' Although named for columns, this is the grid row count: row 0 is the header, and rows 1
        ' to NumRows hold the items.
        NumCols = NumRows + 1   'always add 1 to the number of rows for the units column
        If NumCols <= 1 Then
            FORMOutput.GRD_PipeSlurry.Visible = False
            Exit Sub
        End If

        FORMMDI.displayStatus("Preparing Output -- Pipe Slurry Results")
        Application.DoEvents()

        ' Holds NumRows + 1 builders so the list index matches the grid row; index 0 stays unused.
        Dim StringBuildArray As New List(Of StringBuilder)
        For i = 0 To NumRows
            StringBuildArray.Add(New StringBuilder)
        Next

        For ParamCol = 1 To ParamCount
            If SlurryOutputParams(SlurryParamArray(ParamCol)).TextOnlyOutput Then
                Dim TextOnlyStrings(NumRows) As String
                Call GetSlurryTextOnlyVars(NumRows, SlurryScenArray, TextOnlyStrings, SlurryParamArray(ParamCol), -1)
                For ScenRow = 1 To NumRows
                    StringBuildArray(ScenRow).Append(TextOnlyStrings(ScenRow)).Append(vbTab)
                Next
            Else
                ColVar = New Double(NumRows) {} 'empty array for this output quantity to be displayed in a row
                Call GetSlurryOutputVars(NumRows, SlurryScenArray, ColVar, SlurryParamArray(ParamCol), SlurryParamArrayUnits(ParamCol), -1, True, TimeStep, BandedRows)   'all scenarios
                ' The min and max absolute values of the whole column are passed to
                ' FormattedNumber, so each cell is formatted against the column's range rather
                ' than on its own.
                Call Find_MaxMin_AbsoluteValues_In_Array(ColVar, NumRows, ColMin, ColMax)
                For ScenRow = 1 To NumRows
                    PIndex = SlurryScenArray(ScenRow)
                    If (SlurryParamArray(ParamCol) = SlurryOutputEnum.slurryoutRe) Then
                        'special display of the reynolds number
                        UnitsString = "0." & New String("0"c, OutputData.Digits - 1) & "E+00"
                        StringBuildArray(ScenRow).Append(VB.Format(ColVar(ScenRow), UnitsString)).Append(vbTab)
                    ElseIf ColVar(ScenRow) > GetSpecialOutputFlags(0, True) Then
                        StringBuildArray(ScenRow).Append(FormattedNumber(ColVar(ScenRow), ColMin, ColMax, OutputData.Digits)).Append(vbTab)
                    Else
                        ' PIndex is the pipe index of this item, used to check that pipe's
                        ' solution status.
                        If PipeObj(PIndex).SolutionStatus <> SolveOKEnum.SolOK Then
                            StringBuildArray(ScenRow).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, _
                                                                        "No Solution", "", "", "", "", "", "")).Append(vbTab)
                        Else : StringBuildArray(ScenRow).Append(GetSpecialOutputText(ColVar(ScenRow))).Append(vbTab)
                        End If
                    End If
                Next
            End If
        Next

        Err.Clear()
        Dim UseTab As AFTTab
        Dim UseTabPage As AFTTabPage
        If SetupOutput = True Then
            'set up the tab strip for the pipe slurry output data
            UseTab = FORMOutput.TAB_PipeOutput
            UseTabPage = New AFTTabPage
            With UseTabPage
                .Name = "Slurry_Output_Table"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Slurry", "", "", "", "", "", "")
                .Tag = ToSTR(-8)
                .Controls.Add(FORMOutput.GRD_PipeSlurry)
                .BackColor = System.Drawing.SystemColors.Control
            End With
            UseTab.TabPages.Add(UseTabPage)
        End If

        'set the row text for the slurry settle out rate grid below
        With FORMOutput.GRD_PipeSlurry
            If SetupOutput = True Then
                .Visible = False
                .Clear()
                .Tag = FORMOutput.GridTagPipeSlurry   'PARAM_GRD_PIPE_SLURRY
                .Dock = DockStyle.Fill
                .InitAFTGrid(FORMOutput.Name, True)
                ' Starting comparison value for the banding pass below.
                PIndex = 0
                .Rows = NumCols
                .Cols = ParamCount + 1
            End If
            '
            For ScenRow = 1 To NumRows
                If SetupOutput = True Then
                    ' Each row string is tab-separated with a trailing tab. The row label is put
                    ' in front so the string fills columns 0 to Cols-1.
                    StringBuildArray(ScenRow).Insert(0, GetRowTextWithSpclCondSymbol(objtypesEnum.objtypeSlurryOutput, ScenRow, BandedRows, TimeStep) & vbTab)
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, ScenRow, 0, ScenRow, .Cols - 1) = StringBuildArray(ScenRow).ToString
                    .InitCellDataStructForRow(ScenRow)
                Else
                    ' On an update the selection spans columns 0 to ParamCount, and Clip writes
                    ' the tab-separated label and values into it.
                    .Row = ScenRow
                    .RowSel = ScenRow
                    .Col = 0
                    .ColSel = ParamCount
                    .Clip = GetRowTextWithSpclCondSymbol(objtypesEnum.objtypeSlurryOutput, ScenRow, BandedRows, TimeStep) & vbTab & StringBuildArray(ScenRow).ToString
                End If
                ' RowData keeps the scenario object index; the banding pass below compares
                ' consecutive rows on it.
                .RowData(ScenRow) = MSSlurryOutput.CurrentScenarioObjIndex(ScenRow)
            Next
            For ScenRow = 1 To NumRows
                If ScenColors Then
                    PColor = MSOutputScenarioColor(MSSlurryOutput.MSOutScenIndex(ScenRow))
                    Call SetGridCellColor(FORMOutput.GRD_PipeSlurry, PColor, ScenRow, 1, ScenRow, ParamCount)
                Else : Call SetGridCellColor(FORMOutput.GRD_PipeSlurry, System.Drawing.Color.White, ScenRow, 1, ScenRow, ParamCount)
                End If
                If BandedRows Then
                    ' A new band starts when a row's object index differs from the previous row's,
                    ' and that row gets subtotal style and a top border. Otherwise the subtotal
                    ' mark is cleared so styling left from an earlier fill does not remain.
                    If PIndex <> .RowData(ScenRow) Then
                        .OutlineCol = 0
                        .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
                        .IsSubtotal(ScenRow) = True
                        .DrawTopBorder(ScenRow, 0, ScenRow, ParamCount, 1)
                    Else : .IsSubtotal(ScenRow) = False       'now clear the old subtotal formatting
                    End If
                    PIndex = .RowData(ScenRow)
                End If
            Next
            '
            ' Make the grid invisible if no rows
            '
            If .Rows = 1 Then
                .Visible = False
                Call RemoveTabFromTabStrip(FORMOutput.TAB_PipeOutput, "Slurry_Output_Table")
            Else
                .Row = 0 : .Col = 0
                If TimeStep < 0 Then
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, _
                                                      "Pipe", "", "", "", "", "", "")
                Else : .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, _
                                                      "Time", "", "", "", "", "", "") & ":" & vbCrLf & _
                            FORMOutput.CurrentTimeText(TimeStep, False) & vbCrLf & _
                            LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "")
                End If
                '
                For ParamCol = 1 To ParamCount
                    .Col = ParamCol
                    .Row = 0
                    ' Single-line headers are used only on an update with single-line wrapping
                    ' set; a setup always uses three-line headers.
                    If Not SetupOutput And ComponentData.OutputData.WrapHeaders = GlobalDeclarations.OutputType.Single_line Then
                        .Text = SlurryOutputParams(SlurryParamArray(ParamCol)).HeaderText(SlurryParamArrayUnits(ParamCol))
                    Else
                        .Text = SlurryOutputParams(SlurryParamArray(ParamCol)).HeaderText3Lines(SlurryParamArrayUnits(ParamCol))
                    End If
                    .AutoSizeCol(ParamCol)
                    If Not (SlurryOutputParams(SlurryParamArray(ParamCol)).TextOnlyOutput) Then
                        Call SetGridColAlignment(FORMOutput.GRD_PipeSlurry, TextAlignEnum.RightBottom, ParamCol, 1, TextAlignEnum.CenterTop)
                    Else : Call SetGridColAlignment(FORMOutput.GRD_PipeSlurry, TextAlignEnum.LeftBottom, ParamCol, 1, TextAlignEnum.CenterTop)
                    End If
                    With SlurryOutputParams(SlurryParamArray(ParamCol))
                        If .UnitType >= 0 Then
                            UnitIndex = Units_Mod.GetUnitIndex(.UnitType, SlurryParamArrayUnits(ParamCol))
                        Else : UnitIndex = -1
                        End If
                    End With
                    ' ColData keeps the unit index of the column, or -1 when the parameter has no
                    ' unit type.
                    .ColData(ParamCol) = UnitIndex
                Next
                If SetupOutput = True Then
                    If BandedRows Then
                        Call SetGridColAlignment(FORMOutput.GRD_PipeSlurry, TextAlignEnum.LeftBottom, 0, 1, TextAlignEnum.CenterCenter)
                    Else : Call SetGridColAlignment(FORMOutput.GRD_PipeSlurry, TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)
                    End If
                End If
                If BandedRows Then
                    .AutoSizeCol(0)
                    .ColWidth(0) = .ColWidth(0) + 20        'added for band displays to improve display
                Else
                    .AutoSizeCol(0)
                End If
                '
                'Make the outputs visible
                '
                .Row = -1 : .Col = -1
                .TopRow = 1 : .LeftCol = 1
                .Visible = True
            End If

        End With

    End Sub

    Friend Function GetNumLegsInSolver() As Integer
        Return NumSolverLegObjs
    End Function

    Private Sub dbgPrintMatrixDiagZeros(ByRef DF(,) As Double)
        'This code looks for zeros on the diagonals of the matrix.
        Dim i, j As Integer

        ' Returns at once in EXE_Mode; otherwise it checks every diagonal entry from 1 to NEQNS.
        If EXE_Mode = True Then Exit Sub

        For i = 1 To NEQNS
            If NearRealNumbers(DF(i, i), 0, 0.99999) Then
                j = JctNumOfEqn(i)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Output files are closed before the references are dropped. Afterwards GetMSValveSumOutput
    ''' returns Nothing until multi-scenario output is built again.
    ''' </summary>
    Friend Sub ClearMSOutputParams()
        'deletes what might be existing old multi-scenario output
        CloseMSOutputFiles()
        MSOutputNumScenarios = 0
        MSPipeOutput = Nothing
        MSJctOutput = Nothing
        MSPumpSumOutput = Nothing
        MSValveSumOutput = Nothing
        MSHexSumOutput = Nothing
        MSOptPipeOutput = Nothing
        MSTankSumOutput = Nothing
        MSTankSumOutput = Nothing
        MSSlurryOutput = Nothing
    End Sub

End Module
