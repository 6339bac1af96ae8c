' Builds a per-junction mass and energy balance table in the output window's summary grid, and
' computes a loss coefficient for three-way junctions with directional flow split.
' DispGenMassEnergyBalance first collects boundary flows per junction and pipe flows, then walks
' the junctions in display order. For each junction it sums signed pipe flows and energy flows,
' adds a source/sink row when there is one, and ends with a TOTAL row. WyeLoss reads a junction's
' three pipes, keeps each branch split between a minimum and one minus that minimum, and returns a
' pattern-dependent coefficient. Both routines work only through the module's global junction and
' pipe objects.
Option Strict Off
Option Explicit On

Imports System.Math
Imports C1.Win.C1FlexGrid

Partial Module SolveMod

    ''DISPLAYS MASS/ENERGY BALANCE TO FORM OUTPUT
    Friend Sub DispGenMassEnergyBalance(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        ' SetupOutput True is the first display: it adds a tab page, shapes the grid and appends
        ' rows. False refreshes an existing grid by pasting rows in place. TimeStep is only
        ' forwarded to the output-variable getters, and nothing is shown unless
        ' OutputData.BalanceDetail is -1.
        Dim I As Integer
        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        Dim Flow As Double
        Dim Balance As Double
        Dim I2 As Integer
        Dim J As Integer
        Dim FlowUnits As String
        Dim EnergyFlow As Double
        Dim EnergyBalance As Double
        Dim EnergyUnits As String
        ' Arrays are indexed by junction or pipe number and loops start at 1, so element 0 is
        ' never read. JctBalance stays 0 for any junction without a boundary flow.
        Dim JctBalance(MaxJctIndex) As Double
        Dim PipeFlow(MaxPipeIndex) As Double
        Dim PipeEnergy(MaxPipeIndex) As Double
        Dim JctEnergy(MaxJctIndex) As Double
        Dim InPipeName As String
        Dim OutName As String
        Dim SummaryPage As AFTTabPage

        OutName = GetSpecialOutputTextNA()

        'Create output summary containing solution chain information
        If OutputData.BalanceDetail <> -1 Then Exit Sub

        'Set pipe flow units
        If IsPipeOutputParameterUsed(4) = True Then
            ' When pipe output parameter 4 is in use, the table reuses its units so the numbers
            ' agree with the pipe table; otherwise the preferred units of unit type 5 apply.
            FlowUnits = GetOutputUnitsForType(objtypesEnum.objtypePipe, 4)
        Else
            FlowUnits = ParameterData.PreferredUnits(5)
        End If

        'Set pipe energy units
        If IsPipeOutputParameterUsed(78) = True Then
            ' Energy units come from the first of pipe parameters 78, 79 and 69 that is in use,
            ' checked in that order, else the preferred heat flow rate units.
            EnergyUnits = GetOutputUnitsForType(objtypesEnum.objtypePipe, 78)
        ElseIf IsPipeOutputParameterUsed(79) = True Then
            EnergyUnits = GetOutputUnitsForType(objtypesEnum.objtypePipe, 79)
        ElseIf IsPipeOutputParameterUsed(69) = True Then
            EnergyUnits = GetOutputUnitsForType(objtypesEnum.objtypePipe, 69)
        Else
            EnergyUnits = ParameterData.PreferredUnits(UnitTypeEnum.utHeatFlowRate)
        End If

        'Get boundary flow
        For JctIndex = 1 To MaxJctIndex
            ' Only type 1 junctions with existing boundary flow units get a value, converted from
            ' the base unit of family 5 into FlowUnits. A solver value of 2 with a factor of 0.5
            ' is stored as 1.
            Select Case GlobalDeclarations.JctObj(JctIndex).JctType
                Case 1
                    If UnitsExist(GlobalDeclarations.JctObj(JctIndex).JBranch.BoundaryFlowUnits) Then
                        JctBalance(JctIndex) = GlobalDeclarations.JctObj(JctIndex).JBranch.BoundaryFlowSolver * GetConversionFactor(5, UnitFamily(5).BaseUnit, FlowUnits)
                    End If
            End Select
        Next JctIndex

        'Get pipe values
        GetPipeOutputVars(PipeFlow, 4, FlowUnits, 0, False, True, TimeStep, False, 3)

        ' Only the setup call adds the tab page, so each call with SetupOutput True adds another
        ' page holding summary grid 11.
        If SetupOutput Then
            'Set up summary table to identify solution chain information
            With FORMOutput.TAB_GeneralOutput
                SummaryPage = New AFTTabPage
                With SummaryPage
                    .Name = "Solution_Balance_Summary"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Solution Balance Summary", "", "", "", "", "", "")
                    .Tag = FORMOutput.GridTagSummary(11)
                    .Controls.Add(FORMOutput.GRDLST_Summary(11))
                    .BackColor = System.Drawing.SystemColors.Control
                End With
                .TabPages.Add(SummaryPage)
            End With
        End If

        'Initialize output summary grid
        With FORMOutput.GRDLST_Summary(11)
            ' Column count and the single header row are set only during setup. A refresh
            ' therefore keeps whatever column count the grid already has, while the header text is
            ' rewritten every time.
            .Clear()
            If SetupOutput = True Then
                .InitAFTGrid(FORMOutput.Name, True)
                .Dock = System.Windows.Forms.DockStyle.Fill
                .Tag = "Solution Balance Summary" 'Used when exporting text files
                ' Four columns hold junction, connected pipe, mass flow and flow energy; the
                ' energy column may be removed again at the end of setup.
                .Cols = 4
                .Rows = 1
            End If

            .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "")

            Call SetGridColAlignment(FORMOutput.GRDLST_Summary(11), TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterTop)

            .TextMatrix(0, 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Connected Pipes", "", "", "", "", "", "")
            Call SetGridColAlignment(FORMOutput.GRDLST_Summary(11), TextAlignEnum.CenterBottom, 1, 1, TextAlignEnum.CenterTop)

            .TextMatrix(0, 2) = LanguageObj.GetLangString(LangGroupEnum.langgroupHEX_INFO, "Mass Flow", "", "", "", "", "", "") & vbNewLine & "(" & FlowUnits & ")"
            Call SetGridColAlignment(FORMOutput.GRDLST_Summary(11), TextAlignEnum.CenterBottom, 2, 1, TextAlignEnum.CenterTop)

            ' On a refresh the grid can have only three columns, because setup drops the energy
            ' column when heat transfer is not modeled.
            If .Cols >= 4 Then
                .TextMatrix(0, 3) = LanguageObj.GetLangString(LangGroupEnum.langgroupHEX_INFO, "Flow Energy", "", "", "", "", "", "") & vbNewLine & "(" & EnergyUnits & ")"
                Call SetGridColAlignment(FORMOutput.GRDLST_Summary(11), TextAlignEnum.CenterBottom, 3, 1, TextAlignEnum.CenterTop)
            End If
        End With

        ' J counts data rows written so far; row 0 is the header, so the first data row is 1.
        J = 0
        'Create grid containing junction balance and calculate total
        For I = 1 To MaxJctIndex
            ' Rows follow the display order from JctIndexFromRow, not raw junction indices.
            JctIndex = JctIndexFromRow(I)
            Balance = 0.0#
            EnergyBalance = 0.0#

            For I2 = 1 To GlobalDeclarations.JctObj(JctIndex).NumberOfPipes
                ' The sign of the junction's stored pipe number decides direction. A positive
                ' entry adds the pipe flow and a negative one subtracts it, so a pipe flow of 5
                ' listed positive and another of 5 listed negative net to 0.
                PipeIndex = GetNthPipeIndex(JctIndex, I2, False)

                'Balance due to flow
                If GlobalDeclarations.JctObj(JctIndex).PipeNumber(I2) > 0 Then
                    Flow = PipeFlow(PipeIndex)
                Else
                    Flow = -PipeFlow(PipeIndex)
                End If

                Balance = Balance + Flow

                If GlobalDeclarations.JctObj(JctIndex).PipeNumber(I2) > 0 Then
                    ' Energy for a positive entry comes from parameter 79; for a negative entry it
                    ' comes from parameter 78 with the sign flipped. Each is fetched for this one
                    ' pipe into the shared PipeEnergy array.
                    GetPipeOutputVars(PipeEnergy, 79, EnergyUnits, PipeIndex, False, True, TimeStep, False, 3)
                    EnergyFlow = PipeEnergy(PipeIndex)
                Else
                    GetPipeOutputVars(PipeEnergy, 78, EnergyUnits, PipeIndex, False, True, TimeStep, False, 3)
                    EnergyFlow = -PipeEnergy(PipeIndex)
                End If

                'Balance due to energy
                EnergyBalance = EnergyBalance + EnergyFlow

                ' Row text is tab-separated so AddItem or Clip splits it into columns. The
                ' junction name is filled only on the junction's first pipe row, so each block
                ' shows it once.
                InPipeName = ""
                If I2 = 1 Then InPipeName = GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, False)

                InPipeName = InPipeName & vbTab & GlobalDeclarations.PipeObj(PipeIndex).NumberAndName(False, 1, True)
                ' FormattedNumber receives the same value three times and formats with
                ' OutputData.Digits.
                InPipeName = InPipeName & vbTab & FormattedNumber(Flow, Flow, Flow, OutputData.Digits)
                InPipeName = InPipeName & vbTab & FormattedNumber(EnergyFlow, EnergyFlow, EnergyFlow, OutputData.Digits)

                With FORMOutput.GRDLST_Summary(11)
                    ' Two write paths: setup appends a row with AddItem. A refresh grows Rows if
                    ' needed, selects row J across all columns and pastes the text through Clip.
                    ' The same pattern repeats for the source/sink and TOTAL rows.
                    J = J + 1
                    If SetupOutput = True Then
                        .AddItem(InPipeName)
                        .InitCellDataStructForRow(.Rows - 1)
                    Else
                        If J + 1 > .Rows Then .Rows = J + 1
                        Dim LastCol As Integer = .Cols - 1
                        .Row = J
                        .RowSel = J
                        .Col = 0
                        .ColSel = LastCol
                        .Clip = InPipeName
                    End If

                    ' A junction's first row gets a control-colored name cell and a width-2 top
                    ' border to separate it from the previous junction. The first block skips the
                    ' border because it sits right under the header.
                    If I2 = 1 Then
                        .Select(J, 0, J, 0)
                        .CellBackColor = System.Drawing.SystemColors.Control
                        If J > 1 Then
                            .Select(J, 0, J, .Cols - 1)
                            .DrawTopBorder(J, 0, J, .Cols - 1, 2)
                        End If
                    Else
                        .Select(J, 0, J, 0)
                        .CellBackColor = SystemColors.Window
                    End If
                End With
            Next I2

            'Sources and sinks
            If System.Math.Abs(JctBalance(JctIndex)) > 0.0# Then
                ' A source/sink row appears only when the junction's boundary flow is nonzero, and
                ' that flow joins the mass balance.
                Flow = JctBalance(JctIndex)

                'Include sources/sinks in balance due to flow
                Balance = Balance + Flow

                ' Only type 1 junctions can have a nonzero boundary flow here, so inflow skips the
                ' fetch and only outflow reads junction parameter 35 in BTU/s.
                If JctBalance(JctIndex) > 0.0# Then
                    If GlobalDeclarations.JctObj(JctIndex).JctType = 1 Then
                    Else
                        Call GetJctOutputVars(JctEnergy, 35, "BTU/s", JctIndex, True, TimeStep, False, 3, True)
                    End If
                Else
                    Call GetJctOutputVars(JctEnergy, 35, "BTU/s", JctIndex, True, TimeStep, False, 3, True)
                End If
                ' Energy equals the BTU/s-to-EnergyUnits factor times JctEnergy times the boundary
                ' flow. A factor of 1, a JctEnergy of 2 and a flow of -3 give -6.
                EnergyFlow = Convert_From_Btu_p_s(EnergyUnits) * JctEnergy(JctIndex) * JctBalance(JctIndex)

                'Include sources/sinks in balance due to energy
                EnergyBalance = EnergyBalance + EnergyFlow

                ' The source/sink row leaves the junction cell empty and puts its label in the
                ' pipe column.
                InPipeName = ""
                InPipeName = InPipeName & vbTab & "In/Out of System"
                InPipeName = InPipeName & vbTab & FormattedNumber(Flow, Flow, Flow, OutputData.Digits)
                InPipeName = InPipeName & vbTab & FormattedNumber(EnergyFlow, EnergyFlow, EnergyFlow, OutputData.Digits)

                With FORMOutput.GRDLST_Summary(11)
                    J = J + 1
                    If SetupOutput = True Then
                        .AddItem(InPipeName)
                        .InitCellDataStructForRow(.Rows - 1)
                    Else
                        If J + 1 > .Rows Then .Rows = J + 1
                        Dim LastCol As Integer = .Cols - 1
                        .Row = J
                        .RowSel = J
                        .Col = 0
                        .ColSel = LastCol
                        .Clip = InPipeName
                    End If

                    .Select(J, 0, J, 0)
                    .CellBackColor = SystemColors.Window
                End With
            End If

            ' The TOTAL row shows the signed sums including any source/sink. A junction whose
            ' inflows and outflows cancel shows 0.
            InPipeName = ""
            InPipeName = InPipeName & vbTab & "TOTAL"
            InPipeName = InPipeName & vbTab & FormattedNumber(Balance, Balance, Balance, OutputData.Digits)
            InPipeName = InPipeName & vbTab & FormattedNumber(EnergyBalance, EnergyBalance, EnergyBalance, OutputData.Digits)

            With FORMOutput.GRDLST_Summary(11)
                J = J + 1
                If SetupOutput = True Then
                    .AddItem(InPipeName)
                    .InitCellDataStructForRow(.Rows - 1)
                Else
                    If J + 1 > .Rows Then .Rows = J + 1
                    Dim LastCol As Integer = .Cols - 1
                    .Row = J
                    .RowSel = J
                    .Col = 0
                    .ColSel = LastCol
                    .Clip = InPipeName
                End If

                .Select(J, 0, J, 0)
                .CellBackColor = SystemColors.Window
                ' A width-1 border over the numeric columns (2 onward) sets the total off from the
                ' rows above it.
                If J > 1 Then
                    .Select(J, 2, J, .Cols - 1)
                    .DrawTopBorder(J, 2, J, .Cols - 1, 1)
                End If
            End With
        Next I

        'Adjust the grid to fit the grid data
        With FORMOutput.GRDLST_Summary(11)
            ' The energy column is dropped only during setup and only without heat transfer; later
            ' refreshes keep the reduced column count.
            If SetupOutput = True And IsHeatTransferModeled() = False Then
                .Cols = .Cols - 1
            End If

            ' A refresh trims rows left over from an earlier, longer table.
            If SetupOutput = False And J + 1 < .Rows Then .Rows = J + 1

            'Adjust the width of each column
            For I = 0 To .Cols - 1
                .AutoSizeCols()
            Next I
            ' Setting Row and Col to -1 clears the selection left by the writes, and TopRow and
            ' LeftCol scroll back to the start.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

    End Sub

    ''' <summary>
    ''' Returns the loss for PipeIndex at a three-way junction. FlowPipeTee(1..3) hold the flows in
    ''' the junction's pipes 1 to 3 and are passed ByRef, so split limits applied here change the
    ''' caller's flows. Angle is ByVal, so halving it stays local.
    ''' </summary>
    Private Function WyeLoss(ByRef FlowPipeTee() As Double, ByRef Pattern As Integer, ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal Angle As Single) As Single

        'Get the flow and tee-wye pressure loss for three way junctions with Directional Flow Split

        Dim Kop As Single
        ' KsPrime1 and KsPrime2 are used only by pattern 6.
        Dim KsPrime1 As Single
        Dim KsPrime2 As Single
        Dim TwoWayPipeIndex As Integer
        Dim JctP1 As Integer
        Dim JctP2 As Integer, JctP3 As Integer
        Dim Pipe1Split As Single, Pipe2Split As Single, Pipe1Area As Single, Pipe2Area As Single, Pipe1Rho As Single, Pipe2Rho As Single, Pipe1rhoratio As Single, Pipe2rhoratio As Single
        Dim Vel2SqBy2G As Single, Vel As Single
        Dim UsePedMinSplit As Single

        'Need to have an override for the Ped-Idel model use minimum split parameter.
        If UserMinFlowSplit >= 0 And UserMinFlowSplit <= 0.1 Then
            ' A user minimum split is honored only within 0 to 0.1; anything else uses 0.001. A
            ' user value of 0.2 therefore becomes 0.001.
            UsePedMinSplit = UserMinFlowSplit
        Else
            UsePedMinSplit = 0.001
        End If

        ' LossType 2 returns 0 before any flow is touched; patterns 1 to 4 also return 0 without
        ' changing flows.
        If JctObj(JctIndex).JTeeWye.LossType = 2 Then
            WyeLoss = 0.0#
        Else
            With JctObj(JctIndex)
                ' Pipe 3 serves as the combined leg, and both branch splits are measured against
                ' its flow.
                JctP1 = .PipeIndex(1)
                JctP2 = .PipeIndex(2)
                JctP3 = .PipeIndex(3)
            End With

            Select Case Pattern
                Case 1 To 4
                    WyeLoss = 0.0#
                Case 5
                    ' Both split patterns work with half the given angle.
                    Angle = Angle / 2

                    TwoWayPipeIndex = JctP3
                    Pipe1Rho = GlobalDeclarations.PipeObj(TwoWayPipeIndex).rho
                    Pipe1rhoratio = GlobalDeclarations.PipeObj(TwoWayPipeIndex).rho / GlobalDeclarations.PipeObj(JctP1).rho
                    ' This holds the velocity in pipe 3: mass flow divided by reduced area times
                    ' density. It is later compared with the branch velocity.
                    Vel2SqBy2G = FlowPipeTee(3) / (GlobalDeclarations.PipeObj(TwoWayPipeIndex).Area(diaChangeEnum.diaSolverReduced) * Pipe1Rho)
                    ' Split is |flow1 / flow3| scaled by the density ratio of pipe 3 to pipe 1,
                    ' capped at 1. Flows of 4 and 10 with equal densities give 0.4.
                    Pipe1Split = Abs((FlowPipeTee(1) / FlowPipeTee(3)) * Pipe1rhoratio)
                    If Pipe1Split > 1 Then Pipe1Split = 1
                    ' Pipe1Area is the ratio of the branch's reduced area to pipe 3's reduced
                    ' area.
                    Pipe1Area = GlobalDeclarations.PipeObj(JctP1).Area(diaChangeEnum.diaSolverReduced) / GlobalDeclarations.PipeObj(TwoWayPipeIndex).Area(diaChangeEnum.diaSolverReduced)
                    ' Keeping the split within [min, 1 - min] also rewrites the branch flow with
                    ' its original sign so the flow matches the limited split. With min 0.001,
                    ' split 0.0005, flow3 10 and a density ratio of 1, flow1 becomes ±0.01.
                    If Pipe1Split < UsePedMinSplit Then
                        Pipe1Split = UsePedMinSplit
                        FlowPipeTee(1) = Sign(FlowPipeTee(1)) * Pipe1Split * Abs(FlowPipeTee(3) / Pipe1rhoratio)
                    ElseIf Pipe1Split > 1 - UsePedMinSplit Then
                        Pipe1Split = 1 - UsePedMinSplit
                        FlowPipeTee(1) = Sign(FlowPipeTee(1)) * Pipe1Split * Abs(FlowPipeTee(3) / Pipe1rhoratio)
                    End If

                    Pipe1Rho = GlobalDeclarations.PipeObj(TwoWayPipeIndex).rho
                    Pipe2rhoratio = GlobalDeclarations.PipeObj(TwoWayPipeIndex).rho / GlobalDeclarations.PipeObj(JctP2).rho
                    Pipe2Split = Abs((FlowPipeTee(2) / FlowPipeTee(3)) * Pipe2rhoratio)
                    If Pipe2Split > 1 Then Pipe2Split = 1
                    Pipe2Area = GlobalDeclarations.PipeObj(JctP2).Area(diaChangeEnum.diaSolverReduced) / GlobalDeclarations.PipeObj(TwoWayPipeIndex).Area(diaChangeEnum.diaSolverReduced)
                    If Pipe2Split < UsePedMinSplit Then
                        Pipe2Split = UsePedMinSplit
                        FlowPipeTee(2) = Sign(FlowPipeTee(2)) * Pipe2Split * Abs(FlowPipeTee(3) / Pipe2rhoratio)
                    ElseIf Pipe2Split > 1 - UsePedMinSplit Then
                        Pipe2Split = 1 - UsePedMinSplit
                        FlowPipeTee(2) = Sign(FlowPipeTee(2)) * Pipe2Split * Abs(FlowPipeTee(3) / Pipe2rhoratio)
                    End If

                    '*****Call for Kop=KsPrime*(Pipe1Flow))^2 with Ped-Idel Branch*************************************
                    '*****Check for appropriate Kop variable for pipe
                    If PipeIndex = JctP3 Then
                        'Connection to Run Pressure Loss (Only Branch Pressure Loss)
                        WyeLoss = 0.0#
                    Else
                        ' Kop = 1 + (1 - KsPrime(Angle)) * (split/areaRatio)^2 - 2 *
                        ' (split/areaRatio) * cos(Angle), with Angle converted from degrees to
                        ' radians.
                        If PipeIndex = JctP1 Then
                            '*****Find Kop for Node 1
                            Kop = 1 + (1 - KsPrime(Angle)) * (Pipe1Split / Pipe1Area) ^ 2 - 2 * (Pipe1Split / Pipe1Area) * Cos(3.1415927 / 180 * Angle)
                            Pipe1Rho = GlobalDeclarations.PipeObj(PipeIndex).rho
                            Vel = FlowPipeTee(1) / (GlobalDeclarations.PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * Pipe1Rho)
                        ElseIf PipeIndex = JctP2 Then
                            '**Find Kop for Node 2
                            Kop = 1 + (1 - KsPrime(Angle)) * (Pipe2Split / Pipe2Area) ^ 2 - 2 * (Pipe2Split / Pipe2Area) * Cos(3.1415927 / 180 * Angle)
                            Pipe2Rho = GlobalDeclarations.PipeObj(PipeIndex).rho
                            Vel = FlowPipeTee(2) / (GlobalDeclarations.PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * Pipe2Rho)
                        End If
                        ' The coefficient is rescaled from pipe 3 velocity to branch velocity by
                        ' (V3/Vbranch)^2. Kop 0.5 with V3 = 2 and Vbranch = 1 gives 2.0. A
                        ' near-zero branch velocity returns 0 instead of dividing.
                        If Abs(Vel) > 0.0000000001 Then
                            WyeLoss = Kop * (Vel2SqBy2G / Vel) ^ 2
                        Else
                            WyeLoss = 0.0#
                        End If
                    End If
                    '***** End Call for Kop=KsPrime*(Pipe1Flow))^2 with Ped-Idel Branch*************************************
                Case 6
                    ' Pattern 6 repeats the same split limits but never computes velocities; it
                    ' relies on dynamic pressures instead.
                    Angle = Angle / 2
                    TwoWayPipeIndex = JctP3
                    'Determine Radio for Node 1
                    Pipe1rhoratio = GlobalDeclarations.PipeObj(TwoWayPipeIndex).rho / GlobalDeclarations.PipeObj(JctP1).rho
                    Pipe1Split = Abs((FlowPipeTee(1) / FlowPipeTee(3)) * Pipe1rhoratio)
                    If Pipe1Split > 1 Then Pipe1Split = 1
                    Pipe1Area = GlobalDeclarations.PipeObj(JctP1).Area(diaChangeEnum.diaSolverReduced) / GlobalDeclarations.PipeObj(TwoWayPipeIndex).Area(diaChangeEnum.diaSolverReduced)
                    If Pipe1Split < UsePedMinSplit Then
                        Pipe1Split = UsePedMinSplit
                        FlowPipeTee(1) = Sign(FlowPipeTee(1)) * Pipe1Split * Abs(FlowPipeTee(3) / Pipe1rhoratio)
                    ElseIf Pipe1Split > 1 - UsePedMinSplit Then
                        Pipe1Split = 1 - UsePedMinSplit
                        FlowPipeTee(1) = Sign(FlowPipeTee(1)) * Pipe1Split * Abs(FlowPipeTee(3) / Pipe1rhoratio)
                    End If

                    'Determine Radio for Node 2
                    Pipe2rhoratio = GlobalDeclarations.PipeObj(TwoWayPipeIndex).rho / GlobalDeclarations.PipeObj(JctP2).rho
                    Pipe2Split = Abs((FlowPipeTee(2) / FlowPipeTee(3)) * Pipe2rhoratio)

                    If Pipe2Split > 1 Then Pipe2Split = 1
                    Pipe2Area = GlobalDeclarations.PipeObj(JctP2).Area(diaChangeEnum.diaSolverReduced) / GlobalDeclarations.PipeObj(TwoWayPipeIndex).Area(diaChangeEnum.diaSolverReduced)
                    If Pipe2Split < UsePedMinSplit Then
                        Pipe2Split = UsePedMinSplit
                        FlowPipeTee(2) = Sign(FlowPipeTee(2)) * Pipe2Split * Abs(FlowPipeTee(3) / Pipe2rhoratio)
                    ElseIf Pipe2Split > 1 - UsePedMinSplit Then
                        Pipe2Split = 1 - UsePedMinSplit
                        FlowPipeTee(2) = Sign(FlowPipeTee(2)) * Pipe2Split * Abs(FlowPipeTee(3) / Pipe2rhoratio)
                    End If

                    '*****Check for appropriate Kop variable for pipe
                    If PipeIndex = JctP3 Then
                        WyeLoss = 0.0#
                    Else
                        ' Polynomial coefficients are chosen by half-angle band: below 20, below
                        ' 40, else. At 30 with both splits 0.5: 3.3 + 0.03125 - 0.75 - 2.3 =
                        ' 0.28125.
                        Select Case Angle
                            Case Is < 20
                                KsPrime1 = 7.3 * Pipe1Split + 0.07 * (Pipe1Split ^ 4 + Pipe2Split ^ 4) - 3.7 * Pipe1Split ^ 2 - 2.64
                                KsPrime2 = 7.3 * Pipe2Split + 0.07 * (Pipe1Split ^ 4 + Pipe2Split ^ 4) - 3.7 * Pipe2Split ^ 2 - 2.64
                            Case Is < 40
                                KsPrime1 = 6.6 * Pipe1Split + 0.25 * (Pipe1Split ^ 4 + Pipe2Split ^ 4) - 3 * Pipe1Split ^ 2 - 2.3
                                KsPrime2 = 6.6 * Pipe2Split + 0.25 * (Pipe1Split ^ 4 + Pipe2Split ^ 4) - 3 * Pipe2Split ^ 2 - 2.3
                            Case Else
                                KsPrime1 = 5.6 * Pipe1Split + 0.5 * (Pipe1Split ^ 4 + Pipe2Split ^ 4) - 2 * Pipe1Split ^ 2 - 1.8
                                KsPrime2 = 5.6 * Pipe2Split + 0.5 * (Pipe1Split ^ 4 + Pipe2Split ^ 4) - 2 * Pipe2Split ^ 2 - 1.8
                        End Select

                        ' A PipeIndex matching none of the three pipes leaves the function at its
                        ' default result of 0.
                        If PipeIndex = JctP1 Then
                            '*****Find Kop for Node 1
                            If FlowPipeTee(1) <> 0.0# Then
                                ' The coefficient is scaled by the ratio of pipe 3's dynamic
                                ' pressure to the branch's, and a zero branch flow returns 0
                                ' instead of dividing.
                                WyeLoss = KsPrime1 * DynPressureInPipe_Fathom(FlowPipeTee(3), JctP3) / DynPressureInPipe_Fathom(FlowPipeTee(1), JctP1)
                            Else
                                WyeLoss = 0.0#
                            End If
                        ElseIf PipeIndex = JctP2 Then
                            '*****Find Kop for Node 2
                            If FlowPipeTee(2) <> 0.0# Then
                                WyeLoss = KsPrime2 * DynPressureInPipe_Fathom(FlowPipeTee(3), JctP3) / DynPressureInPipe_Fathom(FlowPipeTee(2), JctP2)
                            Else
                                WyeLoss = 0.0#
                            End If
                        End If
                    End If
            End Select
        End If

    End Function

End Module
