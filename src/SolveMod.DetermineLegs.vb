' Builds the solver's leg objects, sorts each leg into a type (variable, set, dependent or
' closed), and walks it junction by junction to set junction and pipe solution statuses. It also
' fills the slurry transient grid and adds steady-state energy totals and energy-imbalance
' messages to the output form. DetermineLegsNew must run first, because DetermineLegStatus reads
' the leg objects and per-junction leg counts from shared module state. The slurry display first
' buffers one tab-separated text line per pipe per saved time step, then adds those lines to an
' outlined grid grouped by pipe. Both energy routines act only for steady analysis.
Option Strict Off
Option Explicit On 
Imports System.Math
Imports System.Collections.Generic
Imports System.Text

Partial Module SolveMod

    ''' <summary>
    ''' Builds the solver leg objects through SetupSolverLegObjects. It can first post a progress
    ''' line to the solution progress form. IncludeClosed is passed straight through to decide how
    ''' closed items are handled during setup.
    ''' </summary>
    Friend Sub DetermineLegsNew(ByRef IncludeClosed As Boolean, Optional ByRef ShowFormIterateMessages As Boolean = False)
        Dim LegNum As Integer
        Dim MyStr As String

        If ShowFormIterateMessages Then
            MyStr = "Determining connectivity..."
            Solver3.AddMessageToIterateForm(MyStr)
            ' Scrolls the message list so that its last item, the message just added, is in view.
            FORMSolutionProgress.LST_Message.TopIndex = FORMSolutionProgress.LST_Message.Items.Count - 1
            ' Lets the form repaint before the leg setup runs, which may take some time.
            System.Windows.Forms.Application.DoEvents()
        End If

        ' Setup solver leg objects
        SetupSolverLegObjects(IncludeClosed)
        LegNum = NumSolverLegObjs
        If LegNum < 1 Then LegNum = 1

    End Sub

    ''' <summary>
    ''' Fills the slurry transient grid with one row for each shown pipe at each saved time step.
    ''' Pipes are ordered by display row, and each pipe's rows are grouped under its time-zero row
    ''' in an outline. Cell text is built in StringBuilders first and then added to the grid row by
    ''' row. The grid goes on a new "Slurry Transient" tab, and that tab is removed again if no data
    ''' rows result.
    ''' </summary>
    Private Sub DispSlurryTransientResults()

        ' I need an output that has flow, settling and scour but not pressure stuff.
        Dim RowNum, ii, jj, tt As Integer
        Dim pind As Integer
        Dim MinVal, MaxVal As Double

        Dim SlurryOutputParameter() As GlobalDeclarations.SlurryOutputEnum
        Dim UnitCode() As String
        Dim UnitIndex As Integer

        Dim NumPipesWithOutputOrdered, NumTimeSteps As Integer
        Dim FirstPipesWithOutputOrdered() As Integer
        Dim PipeNumWithOutputOrdered() As Integer
        Dim PipeNumWithOutputOrderedString() As String

        Dim TempString As String
        Dim TimeStepNumberer As Integer

        Dim tt1 As Integer
        Dim ArrayRow() As Integer

        Dim SlurryTemp As New List(Of StringBuilder)

        ' In settling mode both the steady and the transient slurry parameter sets are adjusted
        ' before the columns are built from them.
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
            Call ChangeSlurryOutputParameters(SlurryOutputParams)
            Call ChangeSlurryOutputParameters(SlurryTransOutputParams)
        End If

        tt = 0
        pind = MaxPipeIndex
        ' Leaves the grid and tabs untouched when there are no pipes or no transient slurry
        ' parameters selected.
        If pind = 0 Or OutputData.NumSlurryTransParamsUsed = 0 Then Exit Sub

        ' The arrays are 1-based and slot 0 is unused. When the loop finishes, tt equals the
        ' number of parameter columns.
        ReDim SlurryOutputParameter(OutputData.NumSlurryTransParamsUsed)
        ReDim UnitCode(OutputData.NumSlurryTransParamsUsed)

        ' Parameters take grid columns in display order, and GridColumn records which column each
        ' one lands in.
        For ii = 1 To OutputData.NumSlurryTransParamsUsed
            tt = tt + 1
            SlurryOutputParameter(tt) = OutputData.DisplayOrderSlurryTrans(ii).ParamID
            UnitCode(tt) = OutputData.DisplayOrderSlurryTrans(ii).OutputDisplayUnits
            OutputData.DisplayOrderSlurryTrans(ii).GridColumn = tt
        Next ii

        'Setup arrays for pipe outputs
        jj = 0
        ' Sized by the maximum pipe index because no more pipes than that can be shown. Only slots
        ' 1 to jj are filled.
        ReDim FirstPipesWithOutputOrdered(pind)
        ReDim PipeNumWithOutputOrdered(pind)
        ReDim PipeNumWithOutputOrderedString(pind)
        ReDim ArrayRow(pind)

        ' Walks pipes in display-row order and skips those with ShowInOutput equal to 0. jj counts
        ' the pipes that are kept, so the grid rows follow the row order.
        For RowNum = 1 To MaxPipeIndex
            pind = PipeIndexFromRow(RowNum)
            With PipeObj(pind)
                If (.ShowInOutput) = 0 Then
                    Continue For
                End If
                jj += 1
                FirstPipesWithOutputOrdered(jj) = pind
                PipeNumWithOutputOrdered(jj) = PipeObj(pind).Number
                PipeNumWithOutputOrderedString(jj) = Format(PipeNumWithOutputOrdered(jj), "###0")
                ' This is the pipe's row in the slurry output store for the current scenario.
                ' GetSpecCondAndStatus uses it later for each time step.
                ArrayRow(jj) = MSSlurryOutput.GetRowFromTag(PipeObj(pind).Number, ScenarioMgr.CurrentNumber)
            End With
        Next RowNum


        'output formatting starts here
        If jj = 0 Then
            ' With no shown pipes the grid is hidden and no tab is added.
            FORMOutput.GRD_PipeSlurryTransient.Visible = False
            Exit Sub
        End If

        With FORMOutput.GRD_PipeSlurryTransient
            .Rows = 1
            .Visible = False
            .Dock = DockStyle.Fill
            .InitAFTGrid(FORMOutput.Name, True)
            .Tag = FORMOutput.GridTagPipeSlurryTransient

            ' Integer division plus one row for time zero. For example, 100 total steps at
            ' frequency 10 give 10 + 1 = 11 rows per pipe (steps 0, 10, …, 100), and 95 steps give
            ' 9 + 1 = 10 rows.
            NumTimeSteps = TransientControl.TotalTimeSteps \ TransientControl.Frequency + 1
            NumPipesWithOutputOrdered = jj
            ' Creates pipes × steps + 1 builders. Index 0 is never written, so builder n holds the
            ' cell text for data row n.
            For ii = 0 To NumPipesWithOutputOrdered * NumTimeSteps
                SlurryTemp.Add(New StringBuilder())
            Next

            .Cols = tt + 1
            .Enabled = True
            ' The extra row is the header row. This size is reset at the later Rows = 1, before
            ' rows are added.
            .Rows = NumPipesWithOutputOrdered * NumTimeSteps + 1
        End With

        'Load data for each pipe
        For TimeStepNumberer = 0 To TransientControl.TotalTimeSteps Step TransientControl.Frequency

            ' Sets each shown pipe's SolutionStatus for this time step before any column is
            ' loaded. The numeric branch below uses it to choose the "No Solution" text.
            For PipeRow = 1 To jj
                With PipeObj(Abs(FirstPipesWithOutputOrdered(PipeRow)))
                    .SolutionStatus = GetSpecCondAndStatus(objtypesEnum.objtypeSlurryOutput, ArrayRow(PipeRow), 144, TimeStepNumberer)
                End With
            Next

            'Load Parameters first
            For ColNum = 1 To tt
                'Strings are different
                If SlurryTransOutputParams(SlurryOutputParameter(ColNum)).TextOnlyOutput Then

                    Dim TempStringArray(jj) As String
                    GetSlurryTextOnlyVars(jj, FirstPipesWithOutputOrdered, TempStringArray, SlurryOutputParameter(ColNum), 0)
                    For RowNumber = 1 To jj
                        ' The layout is pipe-major: each pipe owns a block of NumTimeSteps rows.
                        ' With 11 steps per pipe, the second pipe at time step 30 and frequency 10
                        ' maps to 11 + 1 + 3 = row 15.
                        tt1 = ((RowNumber - 1) * NumTimeSteps) + 1 + (TimeStepNumberer \ TransientControl.Frequency)
                        SlurryTemp(tt1).Append(TempStringArray(RowNumber)).Append(vbTab)
                    Next
                Else
                    ' Not string, so first load numbers
                    Dim PipeVarValue(jj) As Double
                    ' Gets this column's values for every shown pipe at this time step, in the
                    ' column's display units.
                    GetSlurryOutputVars(jj, FirstPipesWithOutputOrdered, PipeVarValue, SlurryOutputParameter(ColNum), UnitCode(ColNum), 0, True, TimeStepNumberer, False)
                    ' The column's minimum and maximum absolute values are passed to
                    ' FormattedNumber, so all cells in the column are formatted on the same scale.
                    Find_MaxMin_AbsoluteValues_In_Array(PipeVarValue, jj, MinVal, MaxVal)

                    For RowNumber = 1 To jj
                        pind = FirstPipesWithOutputOrdered(RowNumber)

                        'Translate to actual row value
                        tt1 = ((RowNumber - 1) * NumTimeSteps) + 1 + (TimeStepNumberer \ TransientControl.Frequency)

                        If SlurryOutputParameter(ColNum) = SlurryOutputEnum.slurryoutRe Then
                            ' Reynolds number always uses scientific notation with Digits
                            ' significant digits. For example, Digits 4 gives the pattern
                            ' "0.000E+00".
                            TempString = "0." & New String("0"c, OutputData.Digits - 1) & "E+00"
                            SlurryTemp(tt1).Append(Format(PipeVarValue(RowNumber), TempString)).Append(vbTab)
                        Else
                            ' Values above the special-flag threshold are real results. Values
                            ' below it are flags, shown as "No Solution" when the pipe's status is
                            ' nonzero, or else as the text GetSpecialOutputText gives for the
                            ' flag.
                            If PipeVarValue(RowNumber) > GetSpecialOutputFlags(0, True) Then
                                SlurryTemp(tt1).Append(FormattedNumber((PipeVarValue(RowNumber)), MinVal, MaxVal, OutputData.Digits)).Append(vbTab)
                            ElseIf PipeObj(pind).SolutionStatus Then
                                SlurryTemp(tt1).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", "")).Append(vbTab)
                            Else
                                SlurryTemp(tt1).Append(GetSpecialOutputText(PipeVarValue(RowNumber))).Append(vbTab)
                            End If
                        End If
                    Next
                End If
            Next

        Next

        Err.Clear()
        With FORMOutput.TAB_PipeOutput
            ' The page name is what RemoveTabFromTabStrip looks for if the grid ends up empty.
            Dim TabPage As New AFTTabPage
            With TabPage
                .Name = "Slurry_Transient_Output"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Slurry Transient", "", "", "", "", "", "")
                .Tag = CommonStrings.ToSTR(-9)
                .Controls.Add(FORMOutput.GRD_PipeSlurryTransient)
                .BackColor = SystemColors.Control
            End With
            .TabPages.Add(TabPage)
        End With

        With FORMOutput.GRD_PipeSlurryTransient

            ' Resets the grid to the header row only, so that each AddItem call below appends the
            ' next data row in order.
            .Rows = 1
            .Cols = tt + 1
            ' Column 0 carries the outline. Rows marked as subtotals become the collapsible nodes.
            .OutlineCol = 0
            .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple

            Dim CanBeClosed As Integer
            Dim Status As String

            'Load time element
            For RowNum = 1 To jj
                'step each time through a frequency step
                TimeStepNumberer = 0
                ' StartRow runs through this pipe's block of rows. TimeStepNumberer restarts at 0
                ' and steps by Frequency, so each row matches the buffer slot that the loading
                ' loop filled for that pipe and time.
                For StartRow = 1 + ((RowNum - 1) * NumTimeSteps) To (RowNum * NumTimeSteps)

                    CanBeClosed = GetSpecCondAndStatus(objtypesEnum.objtypeSlurryOutput, ArrayRow(RowNum), 145, TimeStepNumberer)

                    ' A value of 1 puts the workspace's closed-pipe symbol in front of the pipe
                    ' label for that time step.
                    If CanBeClosed = 1 Then
                        Status = WorkspacePref.ClosedPipeSymbol.ToString().Trim()
                    Else
                        Status = ""
                    End If

                    ' Four leading spaces indent the label away from the outline bar.
                    Status = ("    " & Status)

                    ' The first cell holds the status, the pipe number and the time in
                    ' parentheses. The buffered parameter cells follow it, split into columns by
                    ' their tabs.
                    .AddItem(Status & PipeNumWithOutputOrderedString(RowNum) & " " & AddParen(FORMOutput.CurrentTimeText(TimeStepNumberer, False), False) & vbTab & SlurryTemp(StartRow).ToString())
                    ' Grid rows line up with StartRow because the header is row 0 and rows are
                    ' appended in buffer order.
                    .InitCellDataStructForRow(StartRow)
                    ' RowData keeps the pipe index, so a grid row can be traced back to its pipe.
                    .RowData(.Rows - 1) = FirstPipesWithOutputOrdered(RowNum)

                    ' The time-zero row of each pipe is the outline node, and its later time steps
                    ' sit under it.
                    If TimeStepNumberer = 0 Then
                        .IsSubtotal(.Rows - 1) = True
                    Else
                        .IsSubtotal(.Rows - 1) = False
                    End If

                    'Increment Timestep counter 
                    TimeStepNumberer += TransientControl.Frequency
                Next
            Next

            ' Draws the border above the first data row. The loop then draws a border above the
            ' first row of each later pipe block. For example, with 11 steps and 3 pipes it draws
            ' at rows 12 and 23. With one pipe the loop does not run.
            Call .DrawTopBorder(1, 0, 1, tt, 1)

            Dim TimeStepsPerPipe As Integer = NumTimeSteps
            Dim RowVisLimit = NumTimeSteps * (NumPipesWithOutputOrdered - 1)
            For i = TimeStepsPerPipe To RowVisLimit Step TimeStepsPerPipe
                .DrawTopBorder(i + 1, 0, i + 1, tt, 1)
            Next

            ' With no data rows the grid stays hidden and its tab is taken off again.
            If .Rows = 1 Then
                .Visible = False
                CommonControls.RemoveTabFromTabStrip(FORMOutput.TAB_PipeOutput, "Slurry_Transient_Output")
            Else
                'Set some formatting params.
                .Row = 0
                .Col = 0
                ' The top-left header reads "Pipe" with "(Time)" on a second line.
                TempString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "")
                TempString = TempString & vbCrLf & AddParen(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", ""), False)
                .Text = TempString
                SetGridColAlignment(FORMOutput.GRD_PipeSlurryTransient, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                .AutoSizeCol(0)
                ' Adds 20 to the auto-sized width as spare room beyond the label text.
                .ColWidth(0) = .ColWidth(0) + 20
                For ColNumberer = 1 To tt
                    .Col = ColNumberer
                    .Row = 0
                    ' WrapHeaders chooses between one-line and three-line header text.
                    If OutputData.WrapHeaders = False Then
                        .Text = SlurryTransOutputParams(SlurryOutputParameter(ColNumberer)).HeaderText(UnitCode(ColNumberer))
                    Else
                        .Text = SlurryTransOutputParams(SlurryOutputParameter(ColNumberer)).HeaderText3Lines(UnitCode(ColNumberer))
                    End If
                    .AutoSizeCol(ColNumberer)
                    ' Numeric columns are right-aligned and text-only columns are left-aligned.
                    If SlurryTransOutputParams(SlurryOutputParameter(ColNumberer)).TextOnlyOutput = False Then
                        SetGridColAlignment(FORMOutput.GRD_PipeSlurryTransient, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, ColNumberer, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    Else
                        SetGridColAlignment(FORMOutput.GRD_PipeSlurryTransient, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, ColNumberer, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                    With SlurryTransOutputParams(SlurryOutputParameter(ColNumberer))
                        ' A negative UnitType means the parameter has no unit, stored as -1.
                        ' Otherwise the index of the chosen display unit is kept in ColData for
                        ' that column.
                        If .UnitType < 0 Then
                            UnitIndex = -1
                        Else
                            UnitIndex = Units_Mod.GetUnitIndex(.UnitType, UnitCode(ColNumberer))
                        End If
                    End With
                    .ColData(ColNumberer) = UnitIndex
                Next

                'and collapse
                CollapseEntireGrid(FORMOutput.GRD_PipeSlurryTransient)

                ' Clears the selection and scrolls back to the first data row and column.
                .Row = -1
                .Col = -1
                .TopRow = 1
                .LeftCol = 1

                .Visible = True
            End If
        End With

    End Sub

    ''' <summary>
    ''' Sets each leg's type from the junctions at its ends and along its length. It then walks the
    ''' leg's pipes from the first junction to the last and sets SolutionStatus on every junction
    ''' and pipe it passes. Where a check is repeated for the same leg, the later one decides.
    ''' Finding a closed pipe at the leg's start sets the type to closed and makes the status given
    ''' along the leg a straggler.
    ''' </summary>
    Friend Sub DetermineLegStatus(Optional ByRef ShowFormIterateMessages As Boolean = False)

        Dim Jct As Integer
        Dim kk As Integer
        Dim PipeIndex As Integer
        Dim LegNum As Integer
        Dim AnotherJct As Integer
        Dim DefaultSolutionStatus As Integer
        Dim Leg As Integer
        Dim Closedisset As Integer
        Dim KnownPipeInd As Integer
        Dim K As Integer
        Dim KnownPInd As Boolean
        Dim MyStr As String

        If ShowFormIterateMessages Then
            ' The message is posted only when the iterate form is loaded and the progress form is
            ' visible.
            If IsFormLoaded("FormIterate") = True Then
                If FORMSolutionProgress.Visible Then
                    MyStr = "Determining status..."
                    Solver3.AddMessageToIterateForm(MyStr)
                End If
            End If
        End If

        ' DetermineLegStatus
        ' Determines Leg Status and Jct Status for each leg
        ' Jct and Leg State need to be known before this
        ' Variable legs have status of LegTypeVariable

        'Determine Leg Status
        For LegNum = 1 To NumSolverLegObjs

            ' Set Default Leg Type
            SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeVariable

            ' Stays normal unless the leg's starting pipe is closed (see below).
            DefaultSolutionStatus = SolverLegObject.jctstatusEnum.jctnormal 'Default Solution Matrix Status

            ' Look for PSV and FCV in Jct 1
            If GlobalDeclarations.JctObj(SolverLegObj(LegNum).FirstJctIndex).JctType = JctTypeEnum.jcttypeValve Then
                ' At the first junction, a PSV makes the leg dependent and an FCV makes it set.
                Jct = SolverLegObj(LegNum).FirstJctIndex
                If JctIsPSV(Jct) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypedependent
                ElseIf JctIsFCV(Jct) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeSet
                End If
            End If

            ' Look for PRV and FCV in Jct 2
            If GlobalDeclarations.JctObj(SolverLegObj(LegNum).LastJctIndex).JctType = JctTypeEnum.jcttypeValve Then
                ' At the last junction it is a PRV that makes the leg dependent, while an FCV
                ' still makes it set.
                Jct = SolverLegObj(LegNum).LastJctIndex
                If JctIsPRV(Jct) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypedependent
                ElseIf JctIsFCV(Jct) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeSet
                End If
            End If

            ' Look for Control pressure pumps
            If GlobalDeclarations.JctObj(SolverLegObj(LegNum).FirstJctIndex).JctType = JctTypeEnum.jcttypePump Then
                ' A suction-controlled pump counts only at the first junction, and a
                ' discharge-controlled pump only at the last one.
                Jct = SolverLegObj(LegNum).FirstJctIndex
                If JctIsControlSuctionPressurePump(Jct) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypedependent
                End If
            End If

            If GlobalDeclarations.JctObj(SolverLegObj(LegNum).LastJctIndex).JctType = JctTypeEnum.jcttypePump Then
                Jct = SolverLegObj(LegNum).LastJctIndex
                If JctIsControlDischargePressurePump(Jct) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypedependent
                End If
            End If

            If GlobalDeclarations.JctObj(SolverLegObj(LegNum).FirstJctIndex).JctType = JctTypeEnum.jcttypePressureDrivenPump Then
                ' A pressure-driven pump at the first junction always makes the leg dependent.
                SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypedependent
            End If

            If GlobalDeclarations.JctObj(SolverLegObj(LegNum).FirstJctIndex).JctType = JctTypeEnum.jcttypeReliefValve Then
                Jct = SolverLegObj(LegNum).FirstJctIndex
                ' A balanced normal relief valve that is leaving, at the first junction and not in
                ' the check-valve-back condition, keeps the leg variable.
                If GlobalDeclarations.JctObj(Jct).JReliefValve.ValveType = ReliefValveTypeEnum.valveNormal And _
                   GlobalDeclarations.JctObj(Jct).JReliefValve.Balanced And _
                   GlobalDeclarations.JctObj(Jct).JReliefValve.ValveState = ReliefValveStateEnum.ReliefValveLeaving And _
                   Not (GlobalDeclarations.JctObj(Jct).SpecialCondition = JctSpecCondEnum.jctCondCheckValveBack) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeVariable
                End If
            End If

            With SolverLegObj(LegNum)

                ' Check for closed pipe
                Jct = .FirstJctIndex
                ' Takes the leg's first pipe. If that pipe does not touch the first junction, the
                ' last pipe is used instead, so kk is always the pipe leaving the starting
                ' junction, whichever way the leg's pipes are stored.
                kk = .PipeIndex(1)
                If Not (PipeObj(kk).UpstreamJctIndex = Jct) And Not (PipeObj(kk).DownstreamJctIndex = Jct) Then
                    kk = .LastPipeIndex(False)
                End If

            End With

            If kk > 0 Then
                If Not String.IsNullOrEmpty(PipeObj(kk).PipeClosedBy) Then
                    ' A closed pipe at the start makes the whole leg closed, and every junction
                    ' and pipe status set on the walk then defaults to straggler.
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed
                    DefaultSolutionStatus = SolverLegObject.jctstatusEnum.jctStraggler
                End If
            End If

            ' Start from First Jct and work forward down the leg
            Do

                'Check for Relief Valve
                If JctObj(Jct).JctType = JctTypeEnum.jcttypeReliefValve And Not (SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed) And ReliefValveType(Jct) <= ReliefValveTypeEnum.valveCheck And JctObj(Jct).GetJctState() = JctStatusEnum.jctstatusClosed Then
                    ' Reached only for a closed relief valve of type valveCheck or lower on a leg
                    ' not already closed. A check type closes the leg when its model status is
                    ' normal. A normal type also needs SpecialConditionSolver to be 0.
                    Select Case ReliefValveType(Jct)

                        Case ReliefValveTypeEnum.valveCheck
                            If JctObj(Jct).ModelStatus = JctStatusEnum.jctnormal Then
                                SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed
                            End If

                        Case ReliefValveTypeEnum.valveNormal
                            If JctObj(Jct).ModelStatus = JctStatusEnum.jctnormal And JctObj(Jct).SpecialConditionSolver = 0 Then
                                SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed
                            End If
                    End Select

                ElseIf IsDeadEndType(Jct) And Not (SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed) Then
                    ' A dead-end junction anywhere along the leg closes it.
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed

                    ' Set LegStatus so that jct has solution status of jctknown
                ElseIf JctObj(Jct).SystemCurveIsFixedFlow Then
                    ' This branch has no closed-leg test, so a fixed-flow system curve sets the
                    ' type to set even when the leg is already closed.
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeSet
                ElseIf JctObj(Jct).JctType = JctTypeEnum.jcttypeAssignedFlow And Not JctObj(Jct).IsReferencePressure() And Not (SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed) Then
                    ' An assigned-flow junction fixes the leg's flow unless it is a
                    ' reference-pressure junction.
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeSet
                    'Flow pump
                ElseIf JctIsFlowPump(Jct) And Not (SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed) Then
                    SolverLegObj(LegNum).LegType = SolverLegObject.legtypeEnum.legtypeSet
                End If

                ' If all pipes are not counted, leave the status unchanged
                If JctObj(Jct).NumLegsAtJct < JctObj(Jct).NumberOfPipes Then

                ElseIf JctObj(Jct).NumLegsAtJct > 1 Then
                    ' The junction joins several legs. It is normal if any other leg there is
                    ' open; otherwise it takes the leg's default status.
                    Closedisset = -1
                    For K = 1 To JctObj(Jct).NumLegsAtJct
                        Leg = JctObj(Jct).LegsAtJct(K)
                        ' Closedisset stays -1 only when every other leg at the junction is closed
                        ' or no other leg is listed there. In that case the junction takes the
                        ' default status.
                        If Not (LegNum = Leg) And Not (SolverLegObj(Leg).LegType = SolverLegObject.legtypeEnum.legtypeClosed) Then
                            Closedisset = 0
                            Exit For
                        End If
                    Next
                    If Closedisset = -1 Then
                        JctObj(Jct).SolutionStatus = DefaultSolutionStatus
                    Else
                        JctObj(Jct).SolutionStatus = JctStatusEnum.jctnormal
                    End If
                ElseIf IsKnownPressure(Jct) Then
                    ' A known-pressure junction on a single leg stays normal even when the leg is
                    ' closed.
                    JctObj(Jct).SolutionStatus = JctStatusEnum.jctnormal
                Else
                    JctObj(Jct).SolutionStatus = DefaultSolutionStatus
                End If

                ' The walk stops unless it can move on: it stops at the leg's last junction, or
                ' when no next pipe was found.
                AnotherJct = -1
                If Not (Jct = SolverLegObj(LegNum).LastJctIndex) And (kk > 0) Then
                    AnotherJct = 0
                    ' Each pipe gets the leg's default status as it is crossed.
                    PipeObj(kk).SolutionStatus = DefaultSolutionStatus

                    ' Get the next Jct in the leg
                    Jct = PipeObj(kk).GetOtherJctIndex(Jct)

                    With JctObj(Jct)

                        ' No legs recorded means an interior junction of this leg. The next pipe
                        ' is whichever of its first two pipes is not the one just crossed.
                        If .NumLegsAtJct = 0 Then

                            ' Get the next pipe in the leg
                            .SolutionStatus = DefaultSolutionStatus
                            If .PipeIndex(1) = kk Then
                                kk = .PipeIndex(2)
                            Else
                                kk = .PipeIndex(1)
                            End If

                        ' With no open legs here, the walk looks among this junction's other pipes
                        ' for one assigned to the same leg. If none is found, kk becomes 0, and
                        ' the walk ends after this junction's status is set on the next pass.
                        ElseIf .NumOpenLegsAtJct = 0 And SolverLegObj(LegNum).LegType < 8 Then
                            .SolutionStatus = DefaultSolutionStatus
                            KnownPipeInd = 0
                            For K = 1 To .NumberOfPipes
                                KnownPInd = False
                                PipeIndex = GetNthPipeIndex(Jct, K, KnownPInd)
                                If PipeIndex > 0 And Not (PipeIndex = kk) Then
                                    If PipeObj(PipeIndex).PipeInWhichLeg = LegNum Then
                                        KnownPipeInd = PipeIndex
                                        Exit For
                                    End If
                                End If
                            Next
                            kk = KnownPipeInd

                        Else
                            ' The leg's end junction takes the default status only when every one
                            ' of its pipes belongs to some leg. Setting kk to 0 ends the walk
                            ' after the next pass.
                            If (.NumLegsAtJct = .NumberOfPipes) Then
                                .SolutionStatus = DefaultSolutionStatus
                            End If
                            ' Last Jct in leg
                            kk = 0
                        End If
                    End With
                End If
            Loop While AnotherJct = 0
        Next

    End Sub

    ''' <summary>
    ''' For a pump junction, returns the control pressure (looked up with the suction pipe's dynamic
    ''' pressure) minus the discharge junction's stagnation pressure, minus RLeg × FlowLeg², plus
    ''' dPAddLeg. For example, 50 − 40 − 0.01 × 20² + 2 = 8. For any other junction type the
    ''' function's default of 0 is returned.
    ''' </summary>
    Private Function DP_PumpSuctionControl(ByRef jct As Integer, ByRef Leg As Integer) As Single

        ' Computes dPRqd to solve for a pump with control.
        ' Here i need to reach across to legs to get values
        ' I need to get the pressures at the discharge jct for the other leg
        If GlobalDeclarations.JctObj(jct).JctType = JctTypeEnum.jcttypePump Then
            ' The discharge junction is the leg's other end from the pump.
            Dim jct2 As Integer = SolverLegObj(Leg).GetOtherJctIndex(jct) 'This is our discharge jct
            Dim pipe As Integer = JctObj(jct).PipeIndex(1)                'This is our suction pipe
            With JctObj(jct).JPump

                DP_PumpSuctionControl = .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(pipe).OutputFlowPipe, pipe)) _
                    - JctObj(jct2).OutputPressureStag _
                    - SolverLegObj(Leg).RLeg * Abs(SolverLegObj(Leg).FlowLeg) ^ 2 _
                    + SolverLegObj(Leg).dPAddLeg
            End With
        End If
    End Function

    ''' <summary>
    ''' Adds the total energy inflow and outflow lines to the general output list, in the preferred
    ''' heat-rate units. It does nothing outside steady analysis.
    ''' </summary>
    Public Sub DispGenEnergy()

        If Not FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Sub

        Dim Energy As Single
        Dim UnitStr As String

        UnitStr = ParameterData.PreferredUnits(UnitTypeEnum.utHeatFlowRate)
        ' TotalInFlowEnergy(1) gives the inflow and TotalInFlowEnergy(-1) the outflow. Both are in
        ' Btu/s and are converted to the preferred heat rate units.
        Energy = Convert_From_Btu_p_s(UnitStr) * TotalInFlowEnergy(1)
        With FORMOutput.LST_GeneralOutput.Items
            ' The value is passed as its own minimum and maximum, so it is formatted on its own
            ' scale.
            .Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Total Energy Inflow", "", "", "", "", "", "") + "= " + FormattedNumber(Energy, Energy, Energy, OutputData.Digits) + " " + GetCustomDisplayUnit(25, UnitStr.Trim))
        End With
        Energy = Convert_From_Btu_p_s(UnitStr) * TotalInFlowEnergy(-1)
        With FORMOutput.LST_GeneralOutput.Items
            .Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Total Energy Outflow", "", "", "", "", "", "") + "= " + FormattedNumber(Energy, Energy, Energy, OutputData.Digits) + " " + GetCustomDisplayUnit(25, UnitStr.Trim))
        End With


    End Sub

    ''' <summary>
    ''' Adds a junction energy-imbalance message for each qualifying junction whose absolute net
    ''' flow energy is beyond a noise limit scaled by that junction's largest flow energy. Only
    ''' steady analysis is checked.
    ''' </summary>
    Public Sub DispGenEnergyBal()

        If Not FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Sub

        Dim AbsEnergyTolerance As Single
        Dim UnpressurizedFlag As Integer
        Dim Energy As Single
        Dim UnitStr As String
        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        Dim TRef As Double

        'When both flow and temperature/enthalpy tolerances apply,
        'the larger one sets the noise limit for the energy balance.
        If SolutionData.TemperatureEnthalpyType = 1 And SolutionData.FlowType = 1 Then
            AbsEnergyTolerance = CommonNumbers.Maximum(AbsTemperatureEnthalpyTolerance, AbsFlowTolerance)
        Else
            AbsEnergyTolerance = AbsTemperatureEnthalpyTolerance
        End If
        UnitStr = ParameterData.PreferredUnits(UnitTypeEnum.utHeatFlowRate)

        'Now compute the flow energy into all the junctions.
        'Any junction with significant out of balance energy is flagged in the messages.
        ' Known pressure junctions, FCVs and pumps are ignored.
        For JctIndex = 1 To MaxJctIndex
            ' Black-hole and assigned-flow junctions are also skipped, along with known-pressure
            ' junctions, FCVs and pumps.
            If (Not IsKnownPressure(JctIndex)) And (Not JctIsFCV(JctIndex)) And (Not GlobalDeclarations.JctObj(JctIndex).JctType = JctTypeEnum.jcttypeBlackHole) And (Not GlobalDeclarations.JctObj(JctIndex).JctType = JctTypeEnum.jcttypePump) And (Not GlobalDeclarations.JctObj(JctIndex).JctType = JctTypeEnum.jcttypeAssignedFlow) Then
                ' Jct isn't a FCV and pressure not known

                TRef = CalcTRef(JctIndex)

                'Check to see if a source type jct
                UnpressurizedFlag = 0
                ' Every branch gives Energy the absolute net flow energy into the junction.
                If JctObj(JctIndex).FlowJct = 0.0# Then
                    Energy = Abs(FlowEnergyIntoJct(JctIndex))
                Else
                    If JctFluidSource(JctIndex) = True Then
                        PipeIndex = GlobalDeclarations.JctObj(JctIndex).PipeIndex(1)
                        Energy = Abs(FlowEnergyIntoJct(JctIndex))
                    Else
                        Energy = Abs(FlowEnergyIntoJct(JctIndex))
                    End If
                End If

                If SolutionData.TemperatureEnthalpyType = 0 Then
                    ' With TemperatureEnthalpyType 0 the limit is 10 times the junction's largest
                    ' flow energy. Otherwise it is 10 × tolerance × that energy. For example, a
                    ' tolerance of 0.0001 and a largest energy of 5000 give a limit of 5, so an
                    ' imbalance of 6 is flagged.
                    If Energy > 10.0# * MaxFlowEnergyIntoJct(JctIndex) Then UnpressurizedFlag = -1
                Else
                    If Energy > 10 * AbsEnergyTolerance * MaxFlowEnergyIntoJct(JctIndex) Then UnpressurizedFlag = -1
                End If

                If UnpressurizedFlag = -1 Then
                    ' Display energy imbalance icon in Hydraulic messages
                    FORMOutput.WarningLevel = 4
                    Dim msg As New List(Of String)
                    ' The message gives the junction's number and name and its energy, converted
                    ' with the same Btu/s factor used for the totals and labeled with the
                    ' preferred unit.
                    msg.Add(JctObj(JctIndex).NumberAndName(False, 1, True))
                    msg.Add(CommonStrings.ToSTR(Units_Mod.Convert_From_Btu_p_s(UnitStr) * Energy) + " " + UnitStr.Trim)
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctEnergyImbalance, msg, JctObj(JctIndex).Number, False)
                End If
            End If
        Next

    End Sub
End Module
