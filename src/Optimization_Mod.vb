Option Explicit On

''' <summary>
''' Sizing (automated pipe sizing) and cost settings of a model: the cost settings, the sizing
''' objective and method, design requirement sets, pipe size ranges, and their texts.
''' </summary>
Public Module Optimization_Mod

    Public Enum OptimizationUseEnum
        OptimizationUseOptimize = 1
        OptimizationUseGSC = 2
    End Enum

    Public Enum optobjCategoryEnum
        optobjCatMonetary = 0
        optobjCatEngineering = 1
    End Enum

    Public Enum OptLevel
        OptLevelModerate = 2
    End Enum

    ''' <summary>A named control parameter of an optimizer.</summary>
    Public Class OptParam
        Public ParamName As String = ""
        Public ParamVal As Double
    End Class

    ''' <summary>Junctions whose design depends on the sized pipes; rebuilt after a model is loaded.</summary>
    Public Class DependentDesignJctManager
        Public ReadOnly JctIndexes As New List(Of Integer)
        Public Sub ReconstructOnLoad()
            JctIndexes.Clear()
            For j As Integer = 1 To MaxJctIndex
                If JctObj(j) IsNot Nothing AndAlso (JctObj(j).JctType = 17 OrElse JctObj(j).JctType = 9) Then JctIndexes.Add(j)
            Next
        End Sub
    End Class

    ''' <summary>The sizing objective, level and method, with the optimizers' control parameters.</summary>
    Public Class OptimizationDataSet
        Public OptimizeLevel As Integer
        Public Method As Integer
        Public GeneralStrategy As Integer
        Public MinMaxFlag As Integer
        Public ObjectiveCategory As Integer
        Public NumObjectiveCostTypes As Integer
        Public ObjectiveCostTypes(0) As Integer
        Public ObjScaleFactor As Double = 1
        Public OptIterIsFunctionCall As Boolean
        Public LockAfterRun As Boolean
        Public DependentDesignCase As Integer
        Public DependentDesignJctMgr As New DependentDesignJctManager
        Public InfoOnlyCostTypes As New List(Of Integer)
        Public PanelLockStatus(10) As Boolean
        Public NumDOTCtrlData As Integer = 20
        Public DOTCtrlData(20) As OptParam
        Public NumGACtrlData As Integer = 4
        Public GACtrlData(4) As OptParam

        Public Sub New()
            For i As Integer = 0 To 20 : DOTCtrlData(i) = New OptParam : Next
            For i As Integer = 0 To 4 : GACtrlData(i) = New OptParam : Next
            GACtrlData(1).ParamName = "Population" : GACtrlData(1).ParamVal = 8
            GACtrlData(2).ParamName = "Generations" : GACtrlData(2).ParamVal = 10
        End Sub

        Public Function ObjectiveCostType(ByVal Index As Integer) As Integer
            If Index < 0 OrElse Index > ObjectiveCostTypes.GetUpperBound(0) Then Return 0
            Return ObjectiveCostTypes(Index)
        End Function
    End Class

    ''' <summary>Cost settings of the model (CostInfoType: included costs, energy cost, life-cycle data).</summary>
    Public CostSettings As New CostInfoType
    Public OptimizationData As New OptimizationDataSet
    Public OptimizationUse As OptimizationUseEnum = OptimizationUseEnum.OptimizationUseOptimize
    Public PipeConstraints As New DesignRequirementMgr
    Public JctConstraints As New DesignRequirementMgr
    Public CVConstraints As New DesignRequirementMgr
    Public NumberOfProjectPipeSizeRanges As Integer
    Public NumberOfProjectCVLists As Integer
    Public NumberOfProjectJctLists As Integer
    Public NumberOfProjectPumpLists As Integer
    Private ReadOnly CVLists As New List(Of String)
    Private ReadOnly JctLists As New List(Of String)
    Private ReadOnly PumpLists As New List(Of String)

#Region "Texts"
    Private ReadOnly CostTypeNames() As String = {"", "Pipe Material", "Pipe Installation", "Fittings", "Junction", "Energy", "Maintenance", "Total"}

    ''' <summary>Name of an objective cost type (its short form with ShortName).</summary>
    Public Function GetObjectiveCostTypeName(ByVal CostType As Integer, ByVal ShortName As Boolean) As String
        If CostType < 1 OrElse CostType > CostTypeNames.GetUpperBound(0) Then Return "Cost Type " & CostType
        Return If(ShortName, CostTypeNames(CostType).Split(" "c)(0), CostTypeNames(CostType) & " Cost")
    End Function

    Public Function GetObjectiveCostTypeNameFromID(ByVal CostID As Integer, ByVal ShortName As Boolean) As String
        Return GetObjectiveCostTypeName(CostID, ShortName)
    End Function

    ''' <summary>Text of a goal seek variable: its object kind and parameter.</summary>
    Public Function GetGSCVarText(ByVal ObjectType As Integer, ByVal ParameterType As Integer) As String
        Return If(ObjectType = 0, "Pipe", "Junction") & " Parameter " & ParameterType
    End Function

    ''' <summary>Factor from the engineering unit of a cost type (weight, volume, area) to Units.</summary>
    Public Function GetEngUnitConversionFactor(ByVal CostType As Integer, ByVal Units As String) As Double
        Return Convert_From_lbm(Units)
    End Function

    ''' <summary>An engineering (non-monetary) cost value in the units of its category.</summary>
    Public Function ConvertEngCostValue(ByVal Category As Integer, ByVal Value As Double, ByVal Units As String) As Double
        Return Value * GetEngUnitConversionFactor(Category, Units)
    End Function

    Public Function IsGAContinuousTypeMethod() As Boolean
        Return OptimizationData.Method = SolveMod.OptimMethod.GAContinuous
    End Function
#End Region

#Region "Cost report settings"
    ''' <summary>Sets the cost report units to the user's preferred money units when they are not valid.</summary>
    Public Sub SetUserCostReportUnits()
        If Not UnitsExist(CostSettings.UserCostUnits) Then CostSettings.UserCostUnits = ParameterData.PreferredUnits(ComponentData.UnitsFamilyCodeEnum.UNITS_FAMILY_MONETARY_VALUE_CODE)
    End Sub

    ''' <summary>Drops the info-only cost types that are not among the cost types of the settings.</summary>
    Public Sub CheckCostReportConsistency()
        OptimizationData.InfoOnlyCostTypes.RemoveAll(Function(t) Array.IndexOf(CostSettings.CostType, t) < 0)
    End Sub

    ''' <summary>Clears the sizing results and size ranges before a new model.</summary>
    Public Sub EraseOptParameters()
        NumberOfProjectPipeSizeRanges = 0
        ReDim SolveMod.PipeSizeRange(0)
        CVLists.Clear() : JctLists.Clear()
        NumberOfProjectCVLists = 0 : NumberOfProjectJctLists = 0
    End Sub

    ''' <summary>Reads archived sizing settings: "OptimizeLevel,Method,ObjectiveCategory".</summary>
    Public Sub UnarchiveGeneralOptInfo(ByVal ArchiveText As String)
        Dim f() As String = ArchiveText.Split(","c)
        If f.Length > 0 Then Integer.TryParse(f(0), OptimizationData.OptimizeLevel)
        If f.Length > 1 Then Integer.TryParse(f(1), OptimizationData.Method)
        If f.Length > 2 Then
            Integer.TryParse(f(2), OptimizationData.ObjectiveCategory)
        End If
    End Sub
#End Region

#Region "Reading sizing lists from a model file"
    Private Function ReadValueLine(ByVal FileNum As Integer) As String
        If NewEOF(FileNum) Then Return ""
        Dim line As String = NewLineInput(FileNum)
        Dim eq As Integer = line.IndexOf("="c)
        Return If(eq >= 0, line.Substring(eq + 1).Trim(), line.Trim())
    End Function

    ''' <summary>
    ''' Pipe size ranges after "[PIPE SIZE RANGES]": a count, then per range its name, material
    ''' and number of sizes, and one "size, type, inner diameter (ft)" line per size.
    ''' </summary>
    Public Sub ReadPipeSizeRangesFromFile(ByVal FileNum As Integer, ByVal AppNum As Integer, ByVal FileVersion As Single)
        Dim n As Integer
        Integer.TryParse(ReadValueLine(FileNum), n)
        ReDim SolveMod.PipeSizeRange(n)
        For r As Integer = 1 To n
            Dim range As New SolveMod.PipeSizeRangeData
            range.Name = ReadValueLine(FileNum)
            range.Material = ReadValueLine(FileNum)
            Integer.TryParse(ReadValueLine(FileNum), range.NumDiscreteSizes)
            ReDim range.DiscreteSizeList(range.NumDiscreteSizes)
            ReDim range.DiscreteWidthList(range.NumDiscreteSizes)
            ReDim range.DiscreteHeightList(range.NumDiscreteSizes)
            For k As Integer = 1 To range.NumDiscreteSizes
                Dim f() As String = ReadValueLine(FileNum).Split(","c)
                Dim s As New SolveMod.DiscreteSize
                s.MSize = f(0).Trim()
                If f.Length > 1 Then s.MType = f(1).Trim()
                If f.Length > 2 Then Double.TryParse(f(2), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, s.TrueDiameter)
                range.DiscreteSizeList(k) = s
                range.DiscreteWidthList(k) = New SolveMod.DiscreteSize With {.TrueDuctWidth = s.TrueDiameter}
                range.DiscreteHeightList(k) = New SolveMod.DiscreteSize With {.TrueDuctHeight = s.TrueDiameter}
            Next
            SolveMod.PipeSizeRange(r) = range
        Next
        NumberOfProjectPipeSizeRanges = n
    End Sub

    ''' <summary>Control valve size lists after "[CONTROL VALVE LISTS]": a count, then one list per line.</summary>
    Public Sub ReadCVListsFromFile(ByVal FileNum As Integer)
        CVLists.Clear()
        Integer.TryParse(ReadValueLine(FileNum), NumberOfProjectCVLists)
        For i As Integer = 1 To NumberOfProjectCVLists
            CVLists.Add(ReadValueLine(FileNum))
        Next
    End Sub

    Public Sub ReadJctListsFromFile(ByVal FileNum As Integer)
        JctLists.Clear()
        Integer.TryParse(ReadValueLine(FileNum), NumberOfProjectJctLists)
        For i As Integer = 1 To NumberOfProjectJctLists
            JctLists.Add(ReadValueLine(FileNum))
        Next
    End Sub

    Public Sub ReadPumpListsFromFile(ByVal FileNum As Integer)
        PumpLists.Clear()
        Integer.TryParse(ReadValueLine(FileNum), NumberOfProjectPumpLists)
        For i As Integer = 1 To NumberOfProjectPumpLists
            PumpLists.Add(ReadValueLine(FileNum))
        Next
    End Sub
#End Region

#Region "Writing sizing lists to a model file"
    ''' <summary>The constraint sets FirstSet to LastSet of Constraints under Heading, as ReadConstraintSetsFromFile reads them.</summary>
    Private Sub SaveConstraintSets(ByVal S As IO.StreamWriter, ByVal Heading As String, ByVal Constraints As DesignRequirementMgr, ByVal FirstSet As Integer, ByVal LastSet As Integer)
        S.WriteLine(" ")
        S.WriteLine(Heading)
        S.WriteLine("Number Constraint Sets= " & Math.Max(0, LastSet - FirstSet + 1).ToString)
        For i As Integer = FirstSet To LastSet
            With Constraints.ConstraintSet(i)
                Dim Line As String = RemoveFluidComma(.SetName, "", True) & "," & .Types.Count.ToString
                For k As Integer = 1 To .Types.Count
                    Line &= "," & .ConstraintType(k).ToString & "," & CDecimalWrite(ToSTR(.ConstraintValue(k))) & "," & .ConstraintUnits(k) & "," & .ConstraintUnitType(k).ToString
                Next
                S.WriteLine(Line)
            End With
        Next
    End Sub

    ''' <summary>A count line, then one line per list, under Heading.</summary>
    Private Sub SaveLists(ByVal S As IO.StreamWriter, ByVal Heading As String, ByVal Lists As List(Of String))
        S.WriteLine(" ")
        S.WriteLine(Heading)
        S.WriteLine("Number Lists= " & Lists.Count.ToString)
        For i As Integer = 1 To Lists.Count
            S.WriteLine("List " & i.ToString & "= " & Lists(i - 1))
        Next
    End Sub

    ''' <summary>Pipe size ranges FirstRange to LastRange and pipe constraint sets FirstSet to LastSet.</summary>
    Public Sub SavePipeOptParameters(ByVal S As IO.StreamWriter, ByVal FirstRange As Integer, ByVal LastRange As Integer, ByVal FirstSet As Integer, ByVal LastSet As Integer)
        S.WriteLine(" ")
        S.WriteLine("[PIPE SIZE RANGES]")
        S.WriteLine("Number Size Ranges= " & Math.Max(0, LastRange - FirstRange + 1).ToString)
        For r As Integer = FirstRange To LastRange
            With SolveMod.PipeSizeRange(r)
                S.WriteLine("Name= " & .Name)
                S.WriteLine("Material= " & .Material)
                S.WriteLine("Number Sizes= " & .NumDiscreteSizes.ToString)
                For k As Integer = 1 To .NumDiscreteSizes
                    S.WriteLine("Size " & k.ToString & "= " & .DiscreteSizeList(k).MSize & "," & .DiscreteSizeList(k).MType & "," & .DiscreteSizeList(k).TrueDiameter.ToString("R", Globalization.CultureInfo.InvariantCulture))
                Next
            End With
        Next
        SaveConstraintSets(S, "[PIPE CONSTRAINT SETS]", PipeConstraints, FirstSet, LastSet)
    End Sub

    Public Sub SaveCVOptParameters(ByVal S As IO.StreamWriter)
        SaveLists(S, "[CONTROL VALVE LISTS]", CVLists)
        SaveConstraintSets(S, "[CONTROL VALVE CONSTRAINT SETS]", CVConstraints, 1, CVConstraints.NumConstraintSets)
    End Sub

    Public Sub SavePumpOptParameters(ByVal S As IO.StreamWriter)
        SaveLists(S, "[PUMP LISTS]", PumpLists)
        SaveConstraintSets(S, "[PUMP CONSTRAINT SETS]", PumpConstraints, 1, PumpConstraints.NumConstraintSets)
    End Sub

    Public Sub SaveJctOptParameters(ByVal S As IO.StreamWriter)
        SaveLists(S, "[JUNCTION LISTS]", JctLists)
        SaveConstraintSets(S, "[JUNCTION CONSTRAINT SETS]", JctConstraints, 1, JctConstraints.NumConstraintSets)
    End Sub
#End Region

#Region "Objective and constraints of the current solution"
    Private LastObjective As Double
    Private LastViolation As Double

    ''' <summary>Evaluates the objective of the current solution (scaled when SetScale sets the scale).</summary>
    Public Sub UpdateObjectiveFunction(ByVal SetScale As Boolean)
        LastObjective = SolveMod.DesignObjective()
        If SetScale AndAlso LastObjective > 0 Then OptimizationData.ObjScaleFactor = 1 / LastObjective
    End Sub

    ''' <summary>Evaluates the design requirement violation of the current solution.</summary>
    Public Sub UpdateConstraintValues()
        LastViolation = SolveMod.DesignViolation()
    End Sub

    Friend ReadOnly Property CurrentObjective As Double
        Get
            Return LastObjective
        End Get
    End Property

    Friend ReadOnly Property CurrentViolation As Double
        Get
            Return LastViolation
        End Get
    End Property
#End Region

#Region "Design requirement output"
    ''' <summary>Lists the pipes that break a design requirement in the run's general output.</summary>
    Public Sub DispPipeConstraintOutput(ByVal RowIndexes() As Integer)
        For Each line As String In SolveMod.ViolatedPipeLines(RowIndexes)
            FORMOutput.LST_GeneralOutput.Items.Add(line)
        Next
    End Sub

    ''' <summary>Lists the junctions of a type with their design requirement set's limits (JctConstraints set 1).</summary>
    Public Sub DispJctConstraintOutput(ByVal JctType As Integer, ByVal RowIndexes() As Integer)
        If JctConstraints Is Nothing OrElse JctConstraints.NumConstraintSets < 1 Then Exit Sub
        For Each j As Integer In RowIndexes
            If j <= 0 OrElse j > MaxJctIndex OrElse JctObj(j).JctType <> JctType Then Continue For
            With JctConstraints.ConstraintSet(1)
                For c As Integer = 1 To JctConstraints.NumConstraintTypes
                    If .ConstraintType(c) <> 0 Then FORMOutput.LST_GeneralOutput.Items.Add(JctObj(j).NumberAndName(False, 1, True) & ": " & If(.ConstraintType(c) > 0, "max ", "min ") & ToSTR(.ConstraintValue(c)) & " " & .ConstraintUnits(c))
                Next
            End With
        Next
    End Sub
#End Region

    ''' <summary>
    ''' True when the full cost data (pipe and junction cost libraries, installed and operating costs)
    ''' are shown: the sizing module is licensed. Without it only pump energy costs are calculated.
    ''' </summary>
    Public Function ShowFullCostInfo() As Boolean
        Return AnsEnabled
    End Function

End Module
