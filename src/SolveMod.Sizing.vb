Option Explicit On

''' <summary>
''' Automated pipe sizing in the solver. The design variables are the inner diameters of the
''' pipes marked for sizing (OptimizeFlag 4 or more, not linked). The objective is the model's
''' total cost, each pipe's and junction's cost over all cost types (CostTypeAmount(0)), plus a
''' penalty for design requirements broken (PipeConstraints set 1: a positive constraint type is
''' a maximum of that pipe output, a negative one a minimum). The optimizers work by reverse
''' communication: each call proposes diameters, the caller solves, and the next call reads the
''' result; LoopCounter 0 ends the search.
''' </summary>
Partial Module SolveMod

#Region "Types and state"
    Friend Enum OptimMethod
        ExteriorPenalty = 1
        SequentialLinear = 2
        InteriorPointPenalty = 3
        ModernPenalty = 4
        GAEngine = 5
        GAContinuous = 6
    End Enum

    Friend Enum FlowSolverIncludedCosts
        NO_COST_INFO = 0
        INSTALLED_COST_CONSTANT_PIPE_PROP = 1
    End Enum

    Friend Class DiscreteSize
        Friend MSize As String = ""
        Friend MType As String = ""
        Friend TrueDiameter As Double
        Friend TrueDuctWidth As Double
        Friend TrueDuctHeight As Double
        Friend UniquePipeIndex As Integer
    End Class

    ''' <summary>A pipe size range: the sizes (inner diameters in feet) a sized pipe may take.</summary>
    Friend Class PipeSizeRangeData
        Friend Name As String = ""
        Friend Material As String = ""
        Friend NumDiscreteSizes As Integer
        Friend DiscreteSizeList(0) As DiscreteSize
        Friend DiscreteWidthList(0) As DiscreteSize
        Friend DiscreteHeightList(0) As DiscreteSize
        Friend NumAddLosses As Integer
        Friend AddLossID(0) As Integer
    End Class

    Friend PipeSizeRange(0) As PipeSizeRangeData
    Friend UniquePipeSet As New UniquePipeManager
    Friend GSCData As New Optimization_Mod.OptimizationDataSet

    Friend Class OptDebugSettings
        Friend CostDebugStartIter As Integer = Integer.MaxValue
        Friend CostDebugEndIter As Integer = -1
    End Class
    Friend OptDebugControl As New OptDebugSettings

    Friend PenaltyPhase As Integer
    Friend InitialObjectiveFeasible As Boolean
    Friend InitialObjectiveValue As Double
    Friend OriginalDesignInitalCost As Double
    Friend OptAFTFileName As String = "optimization.txt"

    Private DesignPipes As New List(Of Integer)
    Private DesignLower As New List(Of Double)
    Private DesignUpper As New List(Of Double)
    Private DesignValues As New List(Of Double)
    Private BestValues As New List(Of Double)
    Private BestObjective As Double = Double.MaxValue
    Private FunctionCalls As Integer
    Private SearchIndex As Integer
    Private SearchStep As Double
    Private SearchImproved As Boolean
    Private TrialPending As Boolean
    Private TrialPrevious As Double
    Private Population As New List(Of List(Of Double))
    Private PopulationScores As New List(Of Double)
    Private Generation As Integer
    Private ReadOnly Rand As New Random(17)
    Private OptFile As IO.StreamWriter
#End Region

#Region "Design variables"
    ''' <summary>Index of the size range of that name (0 when none has it).</summary>
    Friend Function GetPipeSizeRangeNumber(ByVal RangeName As String) As Integer
        For r As Integer = 1 To PipeSizeRange.GetUpperBound(0)
            If PipeSizeRange(r) IsNot Nothing AndAlso String.Equals(PipeSizeRange(r).Name, RangeName, StringComparison.OrdinalIgnoreCase) Then Return r
        Next
        Return 0
    End Function

    ''' <summary>Collects the sized pipes and their diameter bounds from their size ranges.</summary>
    Private Sub CollectDesignPipes()
        DesignPipes.Clear() : DesignLower.Clear() : DesignUpper.Clear() : DesignValues.Clear()
        For p As Integer = 1 To MaxPipeIndex
            With PipeObj(p)
                If .OptimizeFlag < 4 OrElse .LinkData > 0 Then Continue For
                Dim d As Double = .IDFeet(diaChangeEnum.diaSolver)
                Dim lo As Double = d / 4, hi As Double = d * 4
                Dim r As Integer = GetPipeSizeRangeNumber(.PipeSizeRangeName)
                If r > 0 AndAlso PipeSizeRange(r).NumDiscreteSizes > 0 Then
                    lo = Double.MaxValue : hi = 0
                    For k As Integer = 1 To PipeSizeRange(r).NumDiscreteSizes
                        lo = Math.Min(lo, PipeSizeRange(r).DiscreteSizeList(k).TrueDiameter)
                        hi = Math.Max(hi, PipeSizeRange(r).DiscreteSizeList(k).TrueDiameter)
                    Next
                End If
                DesignPipes.Add(p) : DesignLower.Add(lo) : DesignUpper.Add(hi) : DesignValues.Add(Math.Min(hi, Math.Max(lo, d)))
            End With
        Next
    End Sub

    Friend Function GetNumDesignVariables() As Integer
        If DesignPipes.Count = 0 Then CollectDesignPipes()
        Return DesignPipes.Count
    End Function

    ''' <summary>Number of design requirements that apply: the constraints of pipe set 1 times the sized pipes.</summary>
    Friend Function GetNumConstraints() As Integer
        If PipeConstraints Is Nothing OrElse PipeConstraints.NumConstraintSets < 1 Then Return 0
        Return PipeConstraints.NumConstraintTypes * Math.Max(1, GetNumDesignVariables())
    End Function

    ''' <summary>Design variable I (1-based) scaled to its bounds (0 at the lower, 1 at the upper); 0 asks for the first.</summary>
    Friend Function GetDesignVariableValue(ByVal I As Integer) As Double
        Dim k As Integer = Math.Max(0, I - 1)
        If k >= DesignValues.Count Then Return 0
        Dim span As Double = DesignUpper(k) - DesignLower(k)
        Return If(span > 0, (DesignValues(k) - DesignLower(k)) / span, 0)
    End Function

    Friend Function GetDesignVariableValueUnscaled(ByVal I As Integer) As Double
        Dim k As Integer = Math.Max(0, I - 1)
        If k >= DesignValues.Count Then Return 0
        Return DesignValues(k)
    End Function

    ''' <summary>True when design variable I takes only the sizes of its size range (discrete sizing).</summary>
    Friend Function DesignVariableIsDiscrete(ByVal I As Integer) As Boolean
        Return CurrentOptimizationStatus >= 2 AndAlso OptimizationData.OptimizeLevel = OptimizationLevelEnum.OPTIMIZE_DISCRETE_SIZING
    End Function

    ''' <summary>The diameter of a size range nearest to D.</summary>
    Private Function NearestSize(ByVal PipeIndex As Integer, ByVal D As Double) As Double
        Dim r As Integer = GetPipeSizeRangeNumber(PipeObj(PipeIndex).PipeSizeRangeName)
        If r = 0 OrElse PipeSizeRange(r).NumDiscreteSizes = 0 Then Return D
        Dim best As Double = PipeSizeRange(r).DiscreteSizeList(1).TrueDiameter
        For k As Integer = 2 To PipeSizeRange(r).NumDiscreteSizes
            Dim s As Double = PipeSizeRange(r).DiscreteSizeList(k).TrueDiameter
            If Math.Abs(s - D) < Math.Abs(best - D) Then best = s
        Next
        Return best
    End Function

    ''' <summary>Gives the sized pipes (and the pipes linked to them) their design diameters.</summary>
    Friend Sub UpdateDesignVariables()
        For k As Integer = 0 To DesignPipes.Count - 1
            Dim d As Double = DesignValues(k)
            If DesignVariableIsDiscrete(k + 1) Then d = NearestSize(DesignPipes(k), d)
            PipeObj(DesignPipes(k)).ContinuousDiaFt = d : PipeObj(DesignPipes(k)).UpdateOptimizedParams()
            For p As Integer = 1 To MaxPipeIndex
                If PipeObj(p).LinkData = PipeObj(DesignPipes(k)).Number Then PipeObj(p).ContinuousDiaFt = d : PipeObj(p).UpdateOptimizedParams()
            Next
        Next
    End Sub

    ''' <summary>Puts the best design found back into the pipes at the end of sizing.</summary>
    Friend Sub TransferContinuousDataToPipes()
        If BestValues.Count = DesignValues.Count AndAlso BestValues.Count > 0 Then
            DesignValues = New List(Of Double)(BestValues)
        End If
        UpdateDesignVariables()
    End Sub

    ''' <summary>Collects the sized pipes, if not yet done, when sizing starts.</summary>
    Friend Sub UpdateInitialRPRM()
        If DesignPipes.Count = 0 Then CollectDesignPipes()
    End Sub
#End Region

#Region "Objective and design requirements"
    ''' <summary>The model's total cost: each pipe's and junction's cost over all cost types, as the cost report and the original costs (SetOriginalObjCosts) take it.</summary>
    Friend Function DesignObjective() As Double
        Dim total As Double = 0
        For p As Integer = 1 To MaxPipeIndex
            total += PipeObj(p).CostTypeAmount(0)
        Next
        For j As Integer = 1 To MaxJctIndex
            total += JctObj(j).CostTypeAmount(0)
        Next
        Return total
    End Function

    ''' <summary>How far the sized pipes are past their design requirements (0 when all are met), relative to the limits.</summary>
    Friend Function DesignViolation() As Double
        If PipeConstraints Is Nothing OrElse PipeConstraints.NumConstraintSets < 1 Then Return 0
        Dim total As Double = 0
        Dim values(MaxPipeIndex) As Double
        With PipeConstraints.ConstraintSet(1)
            For c As Integer = 1 To PipeConstraints.NumConstraintTypes
                Dim t As Integer = .ConstraintType(c)
                If t = 0 Then Continue For
                Dim limit As Double = .ConstraintValue(c)
                If limit = 0 Then Continue For
                For Each p As Integer In If(DesignPipes.Count > 0, DesignPipes, Enumerable.Range(1, MaxPipeIndex).ToList())
                    GetPipeOutputVars(values, Math.Abs(t), .ConstraintUnits(c), p, False, True)
                    Dim v As Double = values(p)
                    If t > 0 AndAlso v > limit Then total += (v - limit) / Math.Abs(limit)
                    If t < 0 AndAlso v < limit Then total += (limit - v) / Math.Abs(limit)
                Next
            Next
        End With
        Return total
    End Function

    ''' <summary>Lines naming the pipes that break a design requirement.</summary>
    Friend Function ViolatedPipeLines(ByVal RowIndexes() As Integer) As List(Of String)
        Dim lines As New List(Of String)
        Dim saved As New List(Of Integer)(DesignPipes)
        For Each p As Integer In RowIndexes
            If p <= 0 OrElse p > MaxPipeIndex Then Continue For
            DesignPipes = New List(Of Integer) From {p}
            If DesignViolation() > 0 Then lines.Add(PipeObj(p).NumberAndName(False, 1, True) & ": design requirement not met")
        Next
        DesignPipes = saved
        Return lines
    End Function

    ''' <summary>True when the solution breaks a design requirement; MaxViolation returns how far.</summary>
    Friend Function ConstraintViolated(ByRef MaxViolation As Double, ByVal Refresh As Boolean) As Boolean
        If Refresh Then Optimization_Mod.UpdateConstraintValues()
        MaxViolation = Optimization_Mod.CurrentViolation
        Return MaxViolation > 0.001
    End Function

    ''' <summary>
    ''' Objective of the current solution: the total cost, with Kind 3 times the penalty for
    ''' broken requirements; Scaled applies the scale factor.
    ''' </summary>
    Friend Function GetObjectiveValue(ByVal Kind As Integer, ByVal Scaled As Boolean) As Double
        Optimization_Mod.UpdateObjectiveFunction(False)
        Dim f As Double = Optimization_Mod.CurrentObjective
        If Kind = 3 Then
            Dim v As Double
            ConstraintViolated(v, True)
            f *= 1 + 10 * v
        End If
        Return If(Scaled, f * OptimizationData.ObjScaleFactor, f)
    End Function

    Friend Function GetObjectiveString(Optional ByVal Kind As Integer = 3) As String
        Return ToSTR(GetObjectiveValue(Kind, False))
    End Function

    Friend Sub ClearBestObjective()
        BestObjective = Double.MaxValue
        BestValues.Clear()
    End Sub

    Friend Function GetBestObjective(ByVal Kind As Integer) As String
        If BestObjective = Double.MaxValue Then Return ""
        Return ToSTR(BestObjective)
    End Function

    Friend Function GetFunctionCalls() As Integer
        Return FunctionCalls
    End Function

    ''' <summary>Scores the design just solved and keeps it when it is the best so far.</summary>
    Private Function ScoreLastSolve() As Double
        FunctionCalls += 1
        Dim score As Double = GetObjectiveValue(3, False)
        If score < BestObjective Then
            BestObjective = score
            BestValues = New List(Of Double)(DesignValues)
        End If
        If TotalOptimizationCalls + 1 >= OptDebugControl.CostDebugStartIter AndAlso TotalOptimizationCalls + 1 <= OptDebugControl.CostDebugEndIter Then dbgPrintAllCosts(False)
        Return score
    End Function
#End Region

#Region "Optimizers"
    ''' <summary>Starts a continuous (coordinate) search from the current design.</summary>
    Friend Sub InitializeDOT(ByVal TimeStep As Integer)
        CollectDesignPipes()
        FunctionCalls = 0
        SearchIndex = 0
        SearchStep = 0.2
        SearchImproved = False
        TrialPending = False
    End Sub

    ''' <summary>Starts the discrete search: the design moves to the nearest sizes of the ranges.</summary>
    Friend Sub InitializeDOC()
        If DesignPipes.Count = 0 Then CollectDesignPipes()
        For k As Integer = 0 To DesignPipes.Count - 1
            DesignValues(k) = NearestSize(DesignPipes(k), DesignValues(k))
        Next
        SearchIndex = 0
        SearchStep = 1
        SearchImproved = False
        TrialPending = False
    End Sub

    ''' <summary>
    ''' One step of the continuous coordinate search: the last trial is kept if it lowered the
    ''' penalized objective, else undone; then the next diameter is tried smaller (or larger
    ''' after a failure). The step halves after a sweep without improvement; below 1 % the search ends.
    ''' </summary>
    Friend Sub OptimizeContinuous(ByRef LoopCounter As Integer, ByRef IgnoreError As Boolean)
        If DesignPipes.Count = 0 Then LoopCounter = 0 : Exit Sub
        Dim score As Double = ScoreLastSolve()
        If TrialPending Then
            If score <= BestObjective + 0.0000001 AndAlso BestValues.Count > 0 AndAlso BestValues(SearchIndex) = DesignValues(SearchIndex) Then
                SearchImproved = True
            Else
                DesignValues(SearchIndex) = TrialPrevious
            End If
            TrialPending = False
            SearchIndex += 1
            If SearchIndex >= DesignPipes.Count Then
                SearchIndex = 0
                If Not SearchImproved Then SearchStep /= 2
                SearchImproved = False
                If SearchStep < 0.01 Then
                    DesignValues = New List(Of Double)(BestValues)
                    UpdateDesignVariables()
                    LoopCounter = 0
                    Exit Sub
                End If
            End If
        End If
        TrialPrevious = DesignValues(SearchIndex)
        Dim v As Double
        Dim direction As Double = If(ConstraintViolated(v, False), 1 + SearchStep, 1 - SearchStep)
        DesignValues(SearchIndex) = Math.Min(DesignUpper(SearchIndex), Math.Max(DesignLower(SearchIndex), TrialPrevious * direction))
        TrialPending = True
        UpdateDesignVariables()
        LoopCounter = 1
    End Sub

    ''' <summary>One step of the discrete search: as the continuous one, moving one size of the range at a time.</summary>
    Friend Sub OptimizeDiscrete(ByRef LoopCounter As Integer, ByRef IgnoreError As Boolean)
        If DesignPipes.Count = 0 Then LoopCounter = 0 : Exit Sub
        Dim score As Double = ScoreLastSolve()
        If TrialPending Then
            If Not (BestValues.Count > 0 AndAlso BestValues(SearchIndex) = DesignValues(SearchIndex)) Then DesignValues(SearchIndex) = TrialPrevious Else SearchImproved = True
            TrialPending = False
            SearchIndex += 1
            If SearchIndex >= DesignPipes.Count Then
                SearchIndex = 0
                If Not SearchImproved Then
                    DesignValues = New List(Of Double)(BestValues)
                    UpdateDesignVariables()
                    LoopCounter = 0
                    If PenaltyPhase = 0 AndAlso OptimizationData.Method = OptimMethod.ModernPenalty Then PenaltyPhase = 1
                    Exit Sub
                End If
                SearchImproved = False
            End If
        End If
        Dim p As Integer = DesignPipes(SearchIndex)
        Dim r As Integer = GetPipeSizeRangeNumber(PipeObj(p).PipeSizeRangeName)
        TrialPrevious = DesignValues(SearchIndex)
        Dim v As Double
        Dim larger As Boolean = ConstraintViolated(v, False)
        Dim nextSize As Double = TrialPrevious
        If r > 0 Then
            For k As Integer = 1 To PipeSizeRange(r).NumDiscreteSizes
                Dim s As Double = PipeSizeRange(r).DiscreteSizeList(k).TrueDiameter
                If larger AndAlso s > TrialPrevious AndAlso (nextSize = TrialPrevious OrElse s < nextSize) Then nextSize = s
                If Not larger AndAlso s < TrialPrevious AndAlso (nextSize = TrialPrevious OrElse s > nextSize) Then nextSize = s
            Next
        End If
        DesignValues(SearchIndex) = nextSize
        TrialPending = True
        UpdateDesignVariables()
        LoopCounter = 1
    End Sub

    Friend Function GetGAPopulation() As Integer
        Return Math.Max(4, CInt(OptimizationData.GACtrlData(1).ParamVal))
    End Function

    Friend Function IsGATypeMethod() As Boolean
        Return OptimizationData.Method >= OptimMethod.GAEngine
    End Function

    ''' <summary>Starts the genetic search with a population of random designs within the bounds.</summary>
    Friend Sub InitializeGA()
        If DesignPipes.Count = 0 Then CollectDesignPipes()
        Population.Clear() : PopulationScores.Clear() : Generation = 0
        Population.Add(New List(Of Double)(DesignValues))
        For i As Integer = 2 To GetGAPopulation()
            Dim ind As New List(Of Double)
            For k As Integer = 0 To DesignPipes.Count - 1
                ind.Add(DesignLower(k) + Rand.NextDouble() * (DesignUpper(k) - DesignLower(k)))
            Next
            Population.Add(ind)
        Next
    End Sub

    ''' <summary>
    ''' One evaluation of the genetic search: scores the individual just solved, and after a whole
    ''' generation keeps the better half and refills the population by crossover and mutation.
    ''' Counter counts the evaluations; the search ends after the set number of generations.
    ''' </summary>
    Friend Sub OptimizeGA(ByRef LoopCounter As Integer, ByRef Counter As Integer)
        If DesignPipes.Count = 0 OrElse Population.Count = 0 Then LoopCounter = 0 : Exit Sub
        If Counter > 0 Then PopulationScores.Add(ScoreLastSolve())
        If PopulationScores.Count = Population.Count Then
            Generation += 1
            Dim order = Enumerable.Range(0, Population.Count).OrderBy(Function(i) PopulationScores(i)).ToList()
            Dim parents = order.Take(Math.Max(2, Population.Count \ 2)).Select(Function(i) Population(i)).ToList()
            If Generation >= CInt(Math.Max(1, OptimizationData.GACtrlData(2).ParamVal)) Then
                DesignValues = New List(Of Double)(BestValues)
                UpdateDesignVariables()
                LoopCounter = 0
                Exit Sub
            End If
            Population = New List(Of List(Of Double))(parents)
            Do While Population.Count < GetGAPopulation()
                Dim a = parents(Rand.Next(parents.Count)), b = parents(Rand.Next(parents.Count))
                Dim child As New List(Of Double)
                For k As Integer = 0 To DesignPipes.Count - 1
                    Dim gene As Double = If(Rand.NextDouble() < 0.5, a(k), b(k))
                    If Rand.NextDouble() < 0.1 Then gene *= 0.8 + 0.4 * Rand.NextDouble()
                    child.Add(Math.Min(DesignUpper(k), Math.Max(DesignLower(k), gene)))
                Next
                Population.Add(child)
            Loop
            PopulationScores.Clear()
        End If
        DesignValues = New List(Of Double)(Population(PopulationScores.Count))
        UpdateDesignVariables()
        Counter += 1
        LoopCounter = 1
    End Sub

    ''' <summary>Control parameter I of the continuous (IPRM) or discrete (RPRM) optimizer settings.</summary>
    Friend Function IPRMSaveContinuous(ByVal I As Integer) As Double
        Return If(I >= 0 AndAlso I <= 20, OptimizationData.DOTCtrlData(I).ParamVal, 0)
    End Function

    Friend Function IPRMSaveDiscrete(ByVal I As Integer) As Double
        Return IPRMSaveContinuous(I)
    End Function

    Friend Function RPRMSaveContinuous(ByVal I As Integer) As Double
        Return If(I >= 0 AndAlso I <= 4, OptimizationData.GACtrlData(I).ParamVal, 0)
    End Function

    Friend Function RPRMSaveDiscrete(ByVal I As Integer) As Double
        Return RPRMSaveContinuous(I)
    End Function
#End Region

#Region "Costs"
    ''' <summary>Every sized pipe needs a material and a size range with sizes: GENERAL_ERROR (after a message) otherwise.</summary>
    Friend Function CheckForPipeCosts(ByVal PipeRows() As Integer, ByVal ShowMessageBox As Boolean) As SolverErrorEnum
        For Each p As Integer In PipeRows
            If p <= 0 OrElse p > MaxPipeIndex Then Continue For
            With PipeObj(p)
                If .OptimizeFlag >= 4 AndAlso .LinkData <= 0 AndAlso GetPipeSizeRangeNumber(.PipeSizeRangeName) = 0 Then
                    If ShowMessageBox Then ShowMessage(.NumberAndName(False, 1, True) & " is sized but has no pipe size range.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return SolverErrorEnum.GENERAL_ERROR
                End If
            End With
        Next
        Return SolverErrorEnum.NO_ERRORS
    End Function

    Friend Function CheckForUserPipeMaterials() As SolverErrorEnum
        For r As Integer = 1 To PipeSizeRange.GetUpperBound(0)
            If PipeSizeRange(r) IsNot Nothing AndAlso String.IsNullOrEmpty(PipeSizeRange(r).Material) Then Return SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
        Next
        Return SolverErrorEnum.NO_ERRORS
    End Function

    ''' <summary>A size range without sizes cannot be used for sizing.</summary>
    Friend Function ChkPipeAndJctCostDBs() As SolverErrorEnum
        For r As Integer = 1 To PipeSizeRange.GetUpperBound(0)
            If PipeSizeRange(r) IsNot Nothing AndAlso PipeSizeRange(r).NumDiscreteSizes = 0 Then Return SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
        Next
        Return SolverErrorEnum.NO_ERRORS
    End Function

    ''' <summary>Sized pumps of the array need a junction list: GENERAL_ERROR otherwise.</summary>
    Friend Function SetAndCheckJctCosts(ByVal JctRows() As Integer, ByVal ShowMessageBox As Boolean) As SolverErrorEnum
        For Each j As Integer In JctRows
            If j <= 0 OrElse j > MaxJctIndex Then Continue For
            If JctObj(j).JctType = 17 AndAlso JctObj(j).JPump.OptimizeFlag >= 4 AndAlso NumberOfProjectJctLists = 0 Then
                If ShowMessageBox Then ShowMessage(JctObj(j).NumberAndName(False, 1, True) & " is sized but the model has no junction lists.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return SolverErrorEnum.GENERAL_ERROR
            End If
        Next
        Return SolverErrorEnum.NO_ERRORS
    End Function

    ''' <summary>At least one pipe must be sized: OPTIMIZATION_SETUP_ERROR otherwise.</summary>
    Friend Function CheckModelSetup(ByVal PipeRows() As Integer, ByVal JctRows() As Integer, ByVal ShowMessageBox As Boolean) As SolverErrorEnum
        CollectDesignPipes()
        If DesignPipes.Count > 0 Then Return SolverErrorEnum.NO_ERRORS
        If ShowMessageBox Then ShowMessage("No pipe is set to be sized.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
    End Function

    ''' <summary>Number of sized pipes linked to another pipe (they follow it without being design variables).</summary>
    Friend Function CheckModelSetupNonCritical(ByVal PipeRows() As Integer, ByVal JctRows() As Integer, ByVal ShowMessageBox As Boolean) As Integer
        Dim n As Integer = 0
        For p As Integer = 1 To MaxPipeIndex
            If PipeObj(p).OptimizeFlag >= 4 AndAlso PipeObj(p).LinkData > 0 Then n += 1
        Next
        Return n
    End Function

    ''' <summary>The sizing search handles up to 1000 design variables.</summary>
    Friend Function CheckModelSize() As SolverErrorEnum
        Return If(GetNumDesignVariables() <= 1000, SolverErrorEnum.NO_ERRORS, SolverErrorEnum.OPTIMIZATION_SETUP_SIZE)
    End Function

    ''' <summary>Notes sized pipes that ended at the smallest or largest size of their range.</summary>
    Friend Sub CheckLimitingPipeSizes(ByVal PipeRows() As Integer)
        For k As Integer = 0 To DesignPipes.Count - 1
            Dim d As Double = PipeObj(DesignPipes(k)).IDFeet(diaChangeEnum.diaSolver)
            If Math.Abs(d - DesignLower(k)) < 0.000001 OrElse Math.Abs(d - DesignUpper(k)) < 0.000001 Then
                FORMOutput.LST_GeneralOutput.Items.Add(PipeObj(DesignPipes(k)).NumberAndName(False, 1, True) & " is at a limit of its size range.")
            End If
        Next
    End Sub

    ''' <summary>The model's total cost before sizing.</summary>
    Friend Function CalcInitalCostOnly() As Double
        Return DesignObjective()
    End Function

    ''' <summary>Final costs after sizing: the objective of the sized design, kept for the report.</summary>
    Friend Sub CalcFinalCosts()
        Optimization_Mod.UpdateObjectiveFunction(False)
        Optimization_Mod.UpdateConstraintValues()
    End Sub

    ''' <summary>Registers the sizes of every range with the unique pipe set.</summary>
    Friend Sub SetPipeCosts()
        For r As Integer = 1 To PipeSizeRange.GetUpperBound(0)
            If PipeSizeRange(r) Is Nothing Then Continue For
            For k As Integer = 1 To PipeSizeRange(r).NumDiscreteSizes
                With PipeSizeRange(r).DiscreteSizeList(k)
                    .UniquePipeIndex = k
                End With
            Next
        Next
    End Sub

    ''' <summary>Cost report units: the given units, or the preferred money units.</summary>
    Friend Sub SetOutputCostUnits(ByVal UnitsIndex As Integer, ByVal Scenario As Integer)
        Optimization_Mod.SetUserCostReportUnits()
    End Sub

    Friend Sub CloseOptFile()
        If OptFile IsNot Nothing Then OptFile.Close() : OptFile = Nothing
    End Sub

    ''' <summary>Writes the sized pipes' diameters and the objective of this iteration to the sizing debug file.</summary>
    Friend Sub dbgPrintAllCosts(ByVal FirstLine As Boolean)
        If OptFile Is Nothing Then OptFile = New IO.StreamWriter(BuildFilePath(OptAFTFileName, 7, 0), True)
        Dim parts As New List(Of String) From {ToSTR(TotalOptimizationCalls), ToSTR(Optimization_Mod.CurrentObjective)}
        For Each p As Integer In DesignPipes
            parts.Add(ToSTR(PipeObj(p).IDFeet(diaChangeEnum.diaSolver)))
        Next
        OptFile.WriteLine(String.Join(",", parts))
    End Sub

    Friend Sub FindMaxMinDia()
        For k As Integer = 0 To DesignPipes.Count - 1
            DesignLower(k) = Math.Min(DesignLower(k), DesignValues(k))
            DesignUpper(k) = Math.Max(DesignUpper(k), DesignValues(k))
        Next
    End Sub
#End Region

#Region "Sizing output and texts"
    ''' <summary>The total cost of the design before and after sizing, with the sized pipes' diameters.</summary>
    Friend Sub DisplayCostReport(ByVal PipeRows() As Integer, ByVal JctRows() As Integer)
        With FORMOutput.LST_GeneralOutput.Items
            .Add("Initial design objective = " & ToSTR(OriginalDesignInitalCost))
            .Add("Final design objective = " & ToSTR(DesignObjective()))
            For Each p As Integer In DesignPipes
                .Add("   " & PipeObj(p).NumberAndName(False, 1, True) & ": ID = " & ToSTR(PipeObj(p).IDFeet(diaChangeEnum.diaSolver) * 12) & " in")
            Next
        End With
    End Sub

    ''' <summary>
    ''' The Library Sources table of the pipes: each pipe of the output whose material comes from
    ''' the pipe library, with that material, size and type; only the header row when none does.
    ''' </summary>
    Friend Sub DisplayPipeDBSources(ByVal PipeRows() As Integer)
        Dim Sources As New List(Of String())
        For Each p As Integer In PipeRows
            If p > 0 AndAlso p <= MaxPipeIndex AndAlso Not EmptyString(PipeObj(p).Material) Then
                Sources.Add({ToSTR(PipeObj(p).Number), PipeObj(p).Name, PipeObj(p).Material, PipeObj(p).Size, PipeObj(p).MaterialType})
            End If
        Next
        FillDBSourceGrid(FORMOutput.GRD_PipeDBSource, {"Pipe", "Name", "Material", "Size", "Type"}, Sources)
    End Sub

    ''' <summary>The Library Sources table of the junctions: no junction data names a library, so only the header row.</summary>
    Friend Sub DisplayJctDBSources(ByVal JctRows() As Integer)
        FillDBSourceGrid(FORMOutput.GRD_JunctionDBSource, {"Jct", "Name", "Library"}, New List(Of String()))
    End Sub

    Private Sub FillDBSourceGrid(ByVal Grid As AFTGrid, ByVal Headers() As String, ByVal Sources As List(Of String()))
        Grid.Rows = Sources.Count + 1
        Grid.Cols = Headers.Length
        For c As Integer = 0 To Headers.Length - 1
            Grid.TextMatrix(0, c) = Headers(c)
            For r As Integer = 1 To Sources.Count
                Grid.TextMatrix(r, c) = Sources(r - 1)(c)
            Next
        Next
    End Sub

    ''' <summary>The sized pumps (junction type 17) in the general output.</summary>
    Friend Sub DispJctOptOutput(ByVal JctType As Integer, ByVal JctRows() As Integer)
        For Each j As Integer In JctRows
            If j > 0 AndAlso j <= MaxJctIndex AndAlso JctObj(j).JctType = JctType AndAlso JctType = 17 AndAlso JctObj(j).JPump.OptimizeFlag >= 4 Then
                FORMOutput.LST_GeneralOutput.Items.Add(JctObj(j).NumberAndName(False, 1, True) & " sized")
            End If
        Next
    End Sub

    Friend Function GetObjectiveCategoryName(ByVal Category As Integer) As String
        Return If(Category = Optimization_Mod.optobjCategoryEnum.optobjCatEngineering, "Engineering", "Monetary")
    End Function

    Friend Function GetOptimizationLevelText(ByVal Level As Integer) As String
        Select Case Level
            Case Is <= 0 : Return "No Sizing"
            Case 1, 2, 3 : Return "Cost Report"
            Case 4 : Return "Continuous Sizing"
            Case Else : Return "Discrete Sizing"
        End Select
    End Function

    Friend Function GetOptimizationMethodText(ByVal Method As Integer, ByVal ShortText As Boolean) As String
        Dim name As String = [Enum].GetName(GetType(OptimMethod), Method)
        If String.IsNullOrEmpty(name) Then Return ""
        Return Text.RegularExpressions.Regex.Replace(name, "(?<=[a-z])(?=[A-Z])", " ")
    End Function

    Friend Function GetDerivativeMethodText(ByVal Method As Integer, ByVal ShortText As Boolean) As String
        Return If(Method = 1, "Central Difference", "Forward Difference")
    End Function

    ''' <summary>Text of a goal seek goal: the object kind (0 pipe, else junction) and parameter.</summary>
    Friend Function GetGSCGoalText(ByVal ObjectType As Integer, ByVal ParameterType As Integer) As String
        Return Optimization_Mod.GetGSCVarText(ObjectType, ParameterType)
    End Function

    ''' <summary>Unit family of a goal seek goal: pressure for pressure parameters (differential or not), else the parameter's own.</summary>
    Friend Function GetGSCGoalUnitType(ByVal ObjectType As Integer, ByVal ParameterType As Integer, ByVal Differential As Boolean, ByVal Index As Integer) As Integer
        If ParameterType >= 8 AndAlso ParameterType <= 16 Then Return UnitFamilyEnum.PressureHeadUnitFamily
        Return ParameterType
    End Function

    ''' <summary>Maximum and minimum inlet pressure (psia) of each pipe over the transient, in the general output.</summary>
    Friend Sub DispPipeTransientResults()
        Dim values() As Double = Nothing
        Dim steps As Integer
        For row As Integer = 1 To MaxPipeIndex
            Dim p As Integer = RowToPipe(row)
            GetPipeOutputVarsTimeRangeSinglePipe(values, steps, 8, "psia", p, False, True)
            If values Is Nothing OrElse steps <= 0 Then Continue For
            Dim valid = values.Take(steps + 1).Where(Function(v) v > GetSpecialOutputFlags(0, True)).ToList()
            If valid.Count = 0 Then Continue For
            FORMOutput.LST_GeneralOutput.Items.Add(PipeObj(p).NumberAndName(False, 1, True) & ": P max = " & ToSTR(valid.Max()) & ", P min = " & ToSTR(valid.Min()) & " psia")
        Next
    End Sub
#End Region

End Module
