' Reports junctions whose transient data was extrapolated, fills the junction loss output table,
' and refreshes optimization inputs. ChkExtrapolatedTransientData walks the junctions in
' display-row order and posts one message for each flagged junction. PrintJunctionLossToGrid first
' picks its optional columns from the junction output parameters in use. It then either rebuilds
' the grid from scratch or rewrites its rows in place for one time step, computing each connected
' pipe's loss from RJct. UpdateOptimizationParameters refreshes constraints and then the objective
' when optimizing or in GSC mode.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms.DataVisualization.Charting
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Module SolveMod


#Region "Change Status"


    Private Sub ChkArtificialTransients_DEAD()

    End Sub


    ''' <summary>
    ''' Row numbers 1 to MaxJctIndex are mapped through JctIndexFromRow, so messages come out in
    ''' display order. The ExtrapolateData preference decides which message type is used. Either way
    ''' the message carries the junction's number and name and is keyed by its number.
    ''' </summary>
    Private Sub ChkExtrapolatedTransientData()
        Dim DemandRow As Integer
        Dim JctIndex As Integer

        For DemandRow = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(DemandRow)
            If JctObj(JctIndex).TransientDataExtrapolated Then

                ' A fresh list is created for each flagged junction, so each message carries only
                ' that junction's label.
                Dim MessageStrings As New List(Of String)

                If ComponentData.GeneralPref.ExtrapolateData Then
                    MessageStrings.Add(JctObj(JctIndex).NumberAndName(False, 1, False))
                    GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.JctExtrapolatedTrans, MessageStrings, JctObj(JctIndex).Number, False)
                Else
                    MessageStrings.Add(JctObj(JctIndex).NumberAndName(False, 1, False))
                    GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.TransNotExtendToStop, MessageStrings, JctObj(JctIndex).Number, False)
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' With SetupOutput True the grid is cleared and rows are appended with AddItem. With False,
    ''' existing rows are overwritten through Clip while redraw is off. The update path relies on
    ''' producing the same row sequence as the earlier setup call. A negative TimeStep uses each
    ''' pipe's stored output flow, while zero or more pulls values for that step.
    ''' </summary>
    Friend Sub PrintJunctionLossToGrid(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        Dim RijctString As String
        Dim JctIndex As Integer
        Dim PipeIndex As Integer

        Dim UnitPressure, pUnitFlow As String
        Dim Dterm As Single
        Dim ConvertedDterm As Single
        Dim RowContainsAnyOutput As Boolean

        Dim NumCols As Integer

        Dim rjctrs As Single

        ' Columns 0 to 2 hold junction number, pipe number and pipe direction. Optional columns
        ' follow in the order pressure (6), loss (11), then parameter 38. For example, with 6 and
        ' 38 in use but not 11: SupplyCol = 3, kcreqCol = 4, ColCnt = 5. A column variable left at
        ' 0 means that column is absent.
        NumCols = 3

        Dim ColCnt As Integer = NumCols
        Dim SupplyCol As Integer = 0
        Dim llossCol As Integer = 0
        Dim kcreqCol As Integer = 0

        ' When True, this forces all three optional columns on and also prints junctions whose K
        ' values are all zero.
        Dim TestFormula As Boolean = False

        If IsJctOutputParameterUsed(6) Or TestFormula Then   '  Pressure is Used
            SupplyCol = ColCnt
            ColCnt = ColCnt + 1
            If IsJctOutputParameterUsed(6) Then
                UnitPressure = Output_Mod.GetOutputUnitsForType(ComponentData.objtypesEnum.objtypeJct, 6)
            Else
                ' This fallback is reached only when the column is forced on while parameter 6 is
                ' unused. It then tries parameter 5's units and finally preferred unit slot 11.
                If IsJctOutputParameterUsed(5) Then
                    UnitPressure = Output_Mod.GetOutputUnitsForType(ComponentData.objtypesEnum.objtypeJct, 5)
                Else
                    UnitPressure = ComponentData.ParameterData.PreferredUnits(11)
                End If

            End If
        End If



        If IsJctOutputParameterUsed(11) Or TestFormula Then
            llossCol = ColCnt
            ColCnt = ColCnt + 1
            If IsJctOutputParameterUsed(11) Then
                pUnitFlow = Output_Mod.GetOutputUnitsForType(ComponentData.objtypesEnum.objtypeJct, 11)
            Else
                pUnitFlow = ComponentData.ParameterData.PreferredUnits(0)
            End If
        End If

        If IsJctOutputParameterUsed(38) Or TestFormula Then
            kcreqCol = ColCnt
            ColCnt = ColCnt + 1
        End If

        Dim GridJunctionLoss As AFTGrid

        ' Setup resets the grid to a single header row with ColCnt columns before any data rows
        ' are appended.
        If SetupOutput Then
            GridJunctionLoss = FORMOutput.GRD_JunctionLoss
            GridJunctionLoss.Visible = False
            GridJunctionLoss.Clear()
            GridJunctionLoss.Rows = 1
            GridJunctionLoss.Cols = ColCnt
            GridJunctionLoss.Dock = Windows.Forms.DockStyle.Fill
            GridJunctionLoss.InitAFTGrid(FORMOutput.Name, True)
            FORMOutput.GRD_JunctionLoss.Redraw = RedrawSettings.flexRDDirect
            GridJunctionLoss = Nothing
        Else
            ' Redraw stays suspended while rows are rewritten and is switched back on at the end
            ' of the method.
            FORMOutput.GRD_JunctionLoss.Redraw = RedrawSettings.flexRDNone
        End If

        Dim PipeFlows As Double()

        Dim JctDterm As Double()

        ' Per-step arrays are indexed by absolute pipe or junction index. The loop below reads
        ' PipeFlows in place of PipeObj's stored flow.
        If TimeStep >= 0 Then
            ReDim PipeFlows(MaxPipeIndex)
            Dim JctKcreq As Double() = New Double(MaxPipeIndex) {}

            Dim JctLossPipe As Double() = New Double(MaxPipeIndex) {}

            ReDim JctDterm(MaxJctIndex)

            GetPipeOutputVars(PipeFlows, 4, "", 0, False, False, TimeStep, True, 3)
            GetPipeOutputVars(JctKcreq, 11, "", 0, False, False, TimeStep, True, 3)
            GetPipeOutputVars(JctLossPipe, 12, "", 0, False, False, TimeStep, True, 3)

            GetJctOutputVars(JctDterm, 4, "", 0, False, TimeStep, True, 3, True)
        End If

        Dim ABU As Double
        Dim PipeFlow As Double
        Dim PrintIt As Boolean
        Dim HasBegunToPrint As Boolean

        Dim TotalGridRows As Integer = 0
        Dim GridCol As Integer
        For JctCount As Integer = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(JctCount)
            ' Junctions hidden from output (ShowInOutput = 0) are skipped entirely.
            If Not (JctObj(JctIndex).ShowInOutput = 0) Then
                ' A junction qualifies if it joins more than two pipes. It also qualifies if it is
                ' one of the listed types with its own condition, for example an internal boundary
                ' condition whose flow magnitude exceeds 1e-8.
                If (JctObj(JctIndex).NumberOfPipes > 2) Or
                    (JctObj(JctIndex).JctType = JTypeEnum.JctTypeInternalBC And Abs(JctObj(JctIndex).FlowJct) > 0.00000001) Or
                    (JctObj(JctIndex).JctType = JTypeEnum.JctTypeJctEqn And JctObj(JctIndex).JctEqnNumber > 0) Or
                    (JctObj(JctIndex).JctType = JTypeEnum.JctTypeTauChoice And JctObj(JctIndex).NumberOfPipes > 1) Or
                    (JctObj(JctIndex).JctType = JTypeEnum.JctTypePATB And JctObj(JctIndex).NumberOfPipes > 1) Or
                    (JctObj(JctIndex).JctType = JTypeEnum.JctTypeWye And JctObj(JctIndex).NumberOfPipes > 1) Then
                    ' Junctions with any nonzero K always print. All-zero-K tee/wye junctions
                    ' print only when their loss type is not local. Other all-zero-K junctions
                    ' print only under TestFormula.
                    PrintIt = False
                    If Not AllZeroK(JctIndex) Then
                        PrintIt = True
                    Else
                        If JctObj(JctIndex).JctType = JTypeEnum.JctTypeTeeWye Then
                            If JctObj(JctIndex).JTeeWye.LossType <> JctTeeWyeLossTypeEnum.JctTeeWyeLossTypeLocal Then
                                PrintIt = True
                            End If
                        Else
                            If TestFormula Then
                                PrintIt = True
                            End If
                        End If
                    End If
                    If PrintIt Then
                        HasBegunToPrint = False
                        ' Each connected pipe gets one grid row. A positive signed index is
                        ' labelled In and a negative one Out. The absolute value is the pipe
                        ' index.
                        For GridLine As Integer = 1 To JctObj(JctIndex).NumberOfPipes
                            RowContainsAnyOutput = False
                            PipeIndex = JctObj(JctIndex).PipeIndexSigned(GridLine)
                            If TimeStep < 0 Then
                                PipeFlow = PipeObj(Abs(PipeIndex)).OutputFlowPipe
                            Else
                                PipeFlow = PipeFlows(Abs(PipeIndex))
                            End If


                            ' rjctrs is not assigned anywhere else in this method, so the
                            ' parameter 38 column shows whatever RJct leaves in it.
                            ABU = RJct(JctIndex, Abs(PipeIndex), PipeFlow, 0, TimeStep, rjctrs, False, False)

                            RijctString = ""
                            If PipeIndex > 0 Then
                                ' The loss term is the coefficient times flow squared, so flow
                                ' sign drops out. For example, ABU 0.5 and flow 2 give Dterm 2.0.
                                Dterm = CSng(ABU * PipeFlow ^ 2)
                                RijctString = "P" & CommonStrings.ToSTR(PipeObj(PipeIndex).Number) & vbTab &
                                        LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "In", "", "", "", "", "", "")
                            ElseIf PipeIndex < 0 Then
                                ' After this step PipeIndex is positive on both branches, so the
                                ' PToH call below receives an absolute index.
                                PipeIndex = Abs(PipeIndex)
                                Dterm = CSng(ABU * PipeFlow ^ 2)
                                RijctString = "P" & CommonStrings.ToSTR(PipeObj(PipeIndex).Number) & vbTab &
                                            LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Out", "", "", "", "", "", "")
                            End If

                            ' Only a junction's first printed row shows its number. Continuation
                            ' rows start with a tab, leaving column 0 blank.
                            If Not HasBegunToPrint Then
                                RijctString = CommonStrings.ToSTR(JctObj(JctIndex).Number) & vbTab & RijctString
                            Else
                                RijctString = vbTab & RijctString
                            End If
                            If SupplyCol > 0 Then
                                ' Dterm is converted from the base pressure unit to the unit
                                ' chosen for parameter 6.
                                ConvertedDterm = Units_Mod.ConvertPressure(Dterm, "", UnitPressure, -1)
                                RowContainsAnyOutput = True
                                RijctString = RijctString & vbTab & FormattedNumber(ConvertedDterm, Abs(ConvertedDterm), Abs(ConvertedDterm), ComponentData.OutputData.Digits)
                            End If
                            If llossCol > 0 Then
                                ' Multiplying by PToH turns the pressure term into head in feet.
                                ' Convert_From_Feet then scales it into the unit held in
                                ' pUnitFlow, which is parameter 11's unit.
                                ConvertedDterm = Units_Mod.Convert_From_Feet(pUnitFlow) * Dterm * PToH(PipeIndex, G)
                                RowContainsAnyOutput = True
                                RijctString = RijctString & vbTab & FormattedNumber(ConvertedDterm, Abs(ConvertedDterm), Abs(ConvertedDterm), ComponentData.OutputData.Digits)

                            End If
                            If kcreqCol > 0 Then
                                RowContainsAnyOutput = True
                                RijctString = RijctString & vbTab & FormattedNumber(rjctrs, rjctrs, rjctrs, ComponentData.OutputData.Digits)

                            End If

                            ' If none of parameters 6, 11 or 38 is in use, no row is ever added.
                            ' The grid then keeps only its header row.
                            If RowContainsAnyOutput Then
                                With FORMOutput.GRD_JunctionLoss
                                    TotalGridRows = TotalGridRows + 1
                                    ' In update mode the whole row is selected from column 0 to
                                    ' the last column. Assigning the tab-separated string to Clip
                                    ' then spreads it across those cells.
                                    If SetupOutput Then
                                        .AddItem(RijctString)
                                        .InitCellDataStructForRow(TotalGridRows)
                                    Else
                                        GridCol = .Cols - 1
                                        .Row = TotalGridRows
                                        .RowSel = TotalGridRows
                                        .Col = 0
                                        .ColSel = GridCol
                                        .Clip = RijctString
                                    End If
                                    ' A top border is drawn on the first row of every junction
                                    ' except the first. This visually separates consecutive
                                    ' junction groups.
                                    If Not HasBegunToPrint Then
                                        If TotalGridRows > 1 Then
                                            .DrawTopBorder(TotalGridRows, 0, TotalGridRows, .Cols - 1, 1)
                                        End If
                                    End If
                                    HasBegunToPrint = True
                                End With
                            End If
                        Next
                    End If
                End If
            End If
        Next
        With FORMOutput.GRD_JunctionLoss
            ' A grid with only its header row after setup means nothing qualified, so the table's
            ' tab is removed. In update mode the header is still rewritten.
            If .Rows = 1 And SetupOutput Then
                .Visible = False
                RemoveTabFromTabStrip(FORMOutput.TAB_JunctionOutput, "Junction_Loss_Table")
            Else
                .Row = 0
                .Col = 0

                ' With a time step, the corner header stacks the time label, the current time text
                ' and "Jct" on separate lines.
                If TimeStep < 0 Then
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "")
                Else
                    Dim TimeText As String = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "") & ":" & vbNewLine & FORMOutput.CurrentTimeText(TimeStep, False) & vbNewLine & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "")
                    .Text = TimeText
                End If

                SetGridColAlignment(FORMOutput.GRD_JunctionLoss, TextAlignEnum.CenterBottom, .Col, 1, TextAlignEnum.CenterTop)

                .AutoSizeCol(0)

                .Col = 1
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & vbNewLine & "#"
                SetGridColAlignment(FORMOutput.GRD_JunctionLoss, TextAlignEnum.CenterBottom, .Col, 1, TextAlignEnum.CenterTop)
                .AutoSizeCol(.Col)

                .Col = 2
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & vbNewLine & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Dir.", "", "", "", "", "", "")
                SetGridColAlignment(FORMOutput.GRD_JunctionLoss, TextAlignEnum.CenterBottom, .Col, 1, TextAlignEnum.CenterTop)
                .AutoSizeCol(.Col)

                If llossCol > 0 Then
                    .Col = llossCol
                    .Text = ComponentData.JctOutputParams(11).HeaderText(pUnitFlow)
                    SetGridColAlignment(FORMOutput.GRD_JunctionLoss, TextAlignEnum.RightBottom, .Col, 1, TextAlignEnum.CenterTop)
                    .AutoSizeCol(.Col)
                End If

                If SupplyCol > 0 Then
                    .Col = SupplyCol

                    .Text = ComponentData.JctOutputParams(6).HeaderText(UnitPressure)

                    SetGridColAlignment(FORMOutput.GRD_JunctionLoss, TextAlignEnum.RightBottom, .Col, 1, TextAlignEnum.CenterTop)
                    .AutoSizeCol(.Col)
                End If

                If kcreqCol > 0 Then
                    .Col = kcreqCol

                    .Text = ComponentData.JctOutputParams(38).HeaderText("")

                    SetGridColAlignment(FORMOutput.GRD_JunctionLoss, TextAlignEnum.RightBottom, .Col, 1, TextAlignEnum.CenterTop)
                    .AutoSizeCol(.Col)
                End If


            End If
            ' The selection is cleared and the view scrolled to the first data row and column. In
            ' update mode redraw is turned back on here.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
            If Not SetupOutput Then .Redraw = RedrawSettings.flexRDDirect
        End With
    End Sub


#End Region


    ''' <summary>
    ''' Optimize mode acts only when automated sizing is used somewhere. GSC mode acts regardless.
    ''' Both set the solver-failed status, then update constraint values before the objective
    ''' function, then write the debug output.
    ''' </summary>
    Private Sub UpdateOptimizationParameters(ByRef SetObjectiveScale As Boolean)

        If IsAutomatedSizingUsedAny() Then
            'set the objective function and constraints based on the optimization parameters (deltas and range settings)
            If Optimization_Mod.OptimizationUse = Optimization_Mod.OptimizationUseEnum.OptimizationUseOptimize Then


                SetSolverFailedStatus()


                Optimization_Mod.UpdateConstraintValues()


                Optimization_Mod.UpdateObjectiveFunction(SetObjectiveScale)
                WriteOptDebug(SetObjectiveScale)
            End If
        End If
        If Optimization_Mod.OptimizationUse = Optimization_Mod.OptimizationUseEnum.OptimizationUseGSC Then

            SetSolverFailedStatus()

            Optimization_Mod.UpdateConstraintValues()
            Optimization_Mod.UpdateObjectiveFunction(SetObjectiveScale)
            WriteOptDebug(SetObjectiveScale)
        End If

    End Sub


End Module
