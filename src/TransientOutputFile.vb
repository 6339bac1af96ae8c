Option Strict Off

Imports System.IO

''' <summary>
''' The output file of one scenario's run. The solver creates it (CreateAndOpenFile), writes one
''' record of all archived output values at each saved time step (WriteCurrentOutput; a steady run
''' writes one record), then the cost report values (WriteCostReportData), and closes it. The
''' output window, the graphs and the multi-scenario output open it again and read values back by
''' object, parameter ID and time step.
''' Layout (binary, little-endian): a header with the run's timing and, for each object type, the
''' object tags, the archived parameter IDs and their unit families; then the number of records
''' and each record's values (single precision, base units), object by object; then the cost
''' report values. Values the solver gives no number for keep its special output flags.
''' </summary>
Public Class TransientOutputFile

    Public Enum PipeInputDataEnum
        pipeinputNumLenSegs = 1
    End Enum

    Private Const FileMark As String = "TRANSIENT OUTPUT FILE 1"

    ''' <summary>The objects of one type in the file and their values.</summary>
    Private Class ObjectBlock
        Public ObjType As Integer
        Public Tags As New List(Of Integer)
        Public ModelIndex As New List(Of Integer)
        Public ParamIDs As New List(Of Integer)
        Public UnitTypes As New List(Of Integer)
        Public Records As New List(Of Single(,))
    End Class

    Private Blocks As New List(Of ObjectBlock)
    Private PipeSegments As New List(Of Integer)
    Private Costs As New Dictionary(Of Integer, Dictionary(Of Long, Single))
    Private FilePath As String = ""
    Private Writing As Boolean

    Public FileIsOpen As Boolean
    Public XTSFlag As Integer
    Public ScenarioIndexForFile As Integer
    ''' <summary>Pipe tag to its index in the file.</summary>
    Public PipeTagTable As New Dictionary(Of Integer, Integer)
    ''' <summary>Junction tag to its index in the file.</summary>
    Public JctTagTable As New Dictionary(Of Integer, Integer)

    Private StartSeconds As Double
    Private StepSeconds As Double
    Private Frequency As Integer = 1
    Private TotalSteps As Integer

#Region "Writing"

    ''' <summary>
    ''' Starts the active scenario's output file: names it if it has no name yet, lists the objects
    ''' and the archived parameters of the current model and writes the header.
    ''' </summary>
    Public Sub CreateAndOpenFile()
        CloseFile(False)
        With ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber)
            If EmptyString(.TransientOutputFileName) Then .TransientOutputFileName = GetAvailableTransientOutputFilename()
            FilePath = .TransientOutputFileNameFullPath
        End With
        ScenarioIndexForFile = ScenarioMgr.CurrentNumber
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            StartFile(FilePath, FORMMDI.AnalysisType, 0, 0, 1, 0)
        Else
            With TransientControl
                StartFile(FilePath, FORMMDI.AnalysisType, .StartTimeSeconds, .TimeStepSeconds, CInt(.Frequency), .TotalTimeSteps)
            End With
        End If

        Dim Pipes As New List(Of Integer), Jcts As New List(Of Integer)
        For i As Integer = 1 To MaxPipeIndex : Pipes.Add(i) : Next
        For i As Integer = 1 To MaxJctIndex : Jcts.Add(i) : Next
        AddBlock(TransObjTypeEnum.TransObjTypePipe, Pipes, True, PipeOutputParams)
        AddBlock(TransObjTypeEnum.TransObjTypeJct, Jcts, False, JctOutputParams)
        AddBlock(TransObjTypeEnum.TransObjTypePump, JctsOfType(JunctionCommon.JctModelTypeEnum.Pump), False, PumpSumOutputParams)
        AddBlock(TransObjTypeEnum.TransObjTypeValve, ValveJcts(), False, ValveSumOutputParams)
        AddBlock(TransObjTypeEnum.TransObjTypeHex, JctsOfType(JunctionCommon.JctModelTypeEnum.HeatExchanger), False, HexSumOutputParams)
        AddBlock(TransObjTypeEnum.TransObjTypeTank, JctsOfType(JunctionCommon.JctTypeEnum.jctTank), False, TankSumOutputParams)
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then AddBlock(TransObjTypeEnum.TransObjTypeSlurry, Pipes, True, SlurryOutputParams)
        If IsAutomatedSizingUsedAny() Then AddBlock(TransObjTypeEnum.TransObjTypeOptPipe, Pipes, True, PipeOptOutputParams)
        For Each i As Integer In Pipes
            PipeSegments.Add(CInt(PipeObj(i).NumLengthSegments))
        Next
        FillTagTables()
        SaveToDisk()
    End Sub

    ''' <summary>Starts an empty file at a path with the run's timing (seconds; a save every Frequency steps).</summary>
    Friend Sub StartFile(ByVal PathName As String, ByVal AnalysisType As Integer, ByVal StartTime As Double, ByVal TimeStep As Double, ByVal SaveFrequency As Integer, ByVal NumTimeSteps As Integer)
        FilePath = PathName
        XTSFlag = AnalysisType
        StartSeconds = StartTime : StepSeconds = TimeStep : Frequency = Math.Max(1, SaveFrequency) : TotalSteps = NumTimeSteps
        Blocks.Clear() : PipeSegments.Clear() : Costs.Clear()
        Writing = True
        FileIsOpen = True
    End Sub

    ''' <summary>Lists the objects (by tag) of a type and the parameters (IDs, unit families) archived for them.</summary>
    Friend Sub DefineObjects(ByVal ObjType As Integer, ByVal Tags As IEnumerable(Of Integer), ByVal ParamIDs As IEnumerable(Of Integer), ByVal UnitTypes As IEnumerable(Of Integer))
        Dim B As New ObjectBlock With {.ObjType = ObjType}
        B.Tags.AddRange(Tags) : B.ModelIndex.AddRange(Tags) : B.ParamIDs.AddRange(ParamIDs) : B.UnitTypes.AddRange(UnitTypes)
        Blocks.Add(B)
        FillTagTables()
    End Sub

    ''' <summary>Adds a record of values (object in the file, parameter) for one object type; base units.</summary>
    Friend Sub AddRecord(ByVal ObjType As Integer, ByVal Values As Single(,))
        FindBlock(ObjType).Records.Add(Values)
    End Sub

    ''' <summary>Adds one record of the current values of every archived parameter of every object.</summary>
    Public Sub WriteCurrentOutput()
        If Not (FileIsOpen And Writing) Then Exit Sub
        For Each B As ObjectBlock In Blocks
            Dim Record(Math.Max(B.Tags.Count, 1) - 1, Math.Max(B.ParamIDs.Count, 1) - 1) As Single
            For p As Integer = 0 To B.ParamIDs.Count - 1
                Dim Values() As Double = CurrentValues(B, B.ParamIDs(p))
                For o As Integer = 0 To B.Tags.Count - 1
                    Record(o, p) = CSng(Values(o + 1))
                Next
            Next
            B.Records.Add(Record)
        Next
        SaveToDisk()
    End Sub

    ''' <summary>Writes the tanks' values of the last record again, after the tanks were brought to the end of the step.</summary>
    Public Sub UpdateTankOutput(ByVal TimeStep As Integer)
        If Not (FileIsOpen And Writing) Then Exit Sub
        For Each B As ObjectBlock In Blocks
            If B.ObjType = TransObjTypeEnum.TransObjTypeTank AndAlso B.Records.Count > 0 Then
                Dim Record As Single(,) = B.Records(B.Records.Count - 1)
                For p As Integer = 0 To B.ParamIDs.Count - 1
                    Dim Values() As Double = CurrentValues(B, B.ParamIDs(p))
                    For o As Integer = 0 To B.Tags.Count - 1
                        Record(o, p) = CSng(Values(o + 1))
                    Next
                Next
            End If
        Next
        SaveToDisk()
    End Sub

    ''' <summary>Stores every cost type of every pipe (its own and its added losses) and junction.</summary>
    Public Sub WriteCostReportData()
        If Not (FileIsOpen And Writing) Then Exit Sub
        Costs.Clear()
        Dim PipeCosts As New Dictionary(Of Long, Single), LossCosts As New Dictionary(Of Long, Single), JctCosts As New Dictionary(Of Long, Single)
        For Each CostType As Integer In [Enum].GetValues(GetType(optobjCostTypeEnum))
            For i As Integer = 1 To MaxPipeIndex
                PipeCosts(CostKey(i, CostType)) = CSng(PipeObj(i).GetCostForType(CostType, objtypesEnum.objtypePipe))
                LossCosts(CostKey(i, CostType)) = CSng(PipeObj(i).GetCostForType(CostType, objtypesEnum.objtypeAddLoss))
            Next
            For i As Integer = 1 To MaxJctIndex
                JctCosts(CostKey(i, CostType)) = CSng(JctObj(i).GetCostForType(CostType))
            Next
        Next
        Costs(TransObjTypeEnum.TransObjTypePipeCostReport) = PipeCosts
        Costs(TransObjTypeEnum.TransObjTypeAddLossCostReport) = LossCosts
        Costs(TransObjTypeEnum.TransObjTypeJctCostReport) = JctCosts
        SaveToDisk()
    End Sub

    Private Shared Function CostKey(ByVal ObjIndex As Integer, ByVal CostType As Integer) As Long
        Return CLng(ObjIndex) * 1000 + CostType
    End Function

    Private Sub AddBlock(ByVal ObjType As Integer, ByVal Objects As List(Of Integer), ByVal ArePipes As Boolean, ByVal Params() As OutputParameter)
        Dim B As New ObjectBlock With {.ObjType = ObjType}
        For Each i As Integer In Objects
            B.ModelIndex.Add(i)
            B.Tags.Add(If(ArePipes, CInt(PipeObj(i).Number), CInt(JctObj(Math.Abs(i)).Number)))
        Next
        If Params IsNot Nothing Then
            For ID As Integer = 1 To Params.Length - 1
                Dim P As OutputParameter = Params(ID)
                If P IsNot Nothing AndAlso P.ArchiveTransient <> archivelevelEnum.archivelevelNever AndAlso Not P.TextOnlyOutput Then
                    B.ParamIDs.Add(ID)
                    B.UnitTypes.Add(P.UnitType)
                End If
            Next
        End If
        Blocks.Add(B)
    End Sub

    Private Shared Function JctsOfType(ByVal JctType As Integer) As List(Of Integer)
        Dim Result As New List(Of Integer)
        For i As Integer = 1 To MaxJctIndex
            If JctObj(i).JctType = JctType Then Result.Add(i)
        Next
        Return Result
    End Function

    ''' <summary>The valve junctions as the valve summary lists them: a three-way valve twice, its second line negated.</summary>
    Private Shared Function ValveJcts() As List(Of Integer)
        Dim Result As New List(Of Integer)
        For i As Integer = 1 To MaxJctIndex
            Select Case JctObj(i).JctType
                Case JunctionCommon.JctModelTypeEnum.Valve, JunctionCommon.JctModelTypeEnum.CtrlValve, JunctionCommon.JctModelTypeEnum.CheckValve, JunctionCommon.JctModelTypeEnum.ReliefValve, JunctionCommon.JctModelTypeEnum.ThreeWayValve
                    Result.Add(i)
                    If JctObj(i).JctType = JunctionCommon.JctModelTypeEnum.ThreeWayValve Then Result.Add(-i)
            End Select
        Next
        Return Result
    End Function

    ''' <summary>The current values of one parameter for the objects of a block, counted from 1, in base units.</summary>
    Private Function CurrentValues(ByVal B As ObjectBlock, ByVal ParamID As Integer) As Double()
        Dim Count As Integer = B.ModelIndex.Count
        Dim Rows(Count) As Integer
        For o As Integer = 0 To Count - 1 : Rows(o + 1) = B.ModelIndex(o) : Next
        Dim Values(Math.Max(Count, Math.Max(MaxPipeIndex, MaxJctIndex))) As Double
        Dim Units As String = ""
        Select Case B.ObjType
            Case TransObjTypeEnum.TransObjTypePipe
                GetPipeOutputVars(Values, ParamID, Units, 0, False, False)
                Return Values
            Case TransObjTypeEnum.TransObjTypeJct
                GetJctOutputVars(Values, ParamID, Units, 0, False, -1, False, 3, True)
                Return Values
            Case TransObjTypeEnum.TransObjTypePump
                GetPumpSumOutputVars(Count, Rows, Values, ParamID, Units, 0, ViscousPumpCorrectionsExist(0), False, -1, False)
            Case TransObjTypeEnum.TransObjTypeValve
                GetValveSumOutputVars(Count, Rows, Values, ParamID, Units, 0, False, -1, False)
            Case TransObjTypeEnum.TransObjTypeHex
                GetHexSumOutputVars(Count, Rows, Values, ParamID, Units, 0, False, -1, False)
            Case TransObjTypeEnum.TransObjTypeTank
                GetTankSumOutputVars(Count, Rows, Values, ParamID, Units, 0, False, -1)
            Case TransObjTypeEnum.TransObjTypeSlurry
                GetSlurryOutputVars(Count, Rows, Values, ParamID, Units, 0, False, -1, False)
            Case TransObjTypeEnum.TransObjTypeOptPipe
                GetPipeOptOutputVars(Count, Rows, Values, ParamID, Units, 0, False)
        End Select
        Return Values
    End Function

#End Region

#Region "Opening and closing"

    ''' <summary>
    ''' Opens the output file of a scenario (-1 the current one) and reads it. FileIsOpen tells
    ''' whether a file was there and readable. SteadyResults and Quiet are the caller's view of the
    ''' run; the file's own header tells what it holds.
    ''' </summary>
    Public Sub OpenFile(Optional ByVal SteadyResults As Boolean = False, Optional ByVal ScenarioIndex As Integer = -1, Optional ByVal Quiet As Boolean = False)
        If FileIsOpen AndAlso Writing Then Exit Sub
        CloseFile(False)
        If ScenarioIndex < 0 Then ScenarioIndex = ScenarioMgr.CurrentNumber
        If ScenarioIndex < 1 OrElse ScenarioIndex > ScenarioMgr.NumScenarios Then Exit Sub
        If EmptyString(ScenarioMgr.Scenario(ScenarioIndex).TransientOutputFileName) Then Exit Sub
        If OpenPath(ScenarioMgr.Scenario(ScenarioIndex).TransientOutputFileNameFullPath) Then ScenarioIndexForFile = ScenarioIndex
    End Sub

    ''' <summary>Reads the output file at a path; False when it is not there or not an output file.</summary>
    Friend Function OpenPath(ByVal PathName As String) As Boolean
        If Not File.Exists(PathName) OrElse Not ReadFromDisk(PathName) Then Return False
        FilePath = PathName
        FileIsOpen = True
        Return True
    End Function

    ''' <summary>Ends reading or writing; a file being written is complete on disk. DeleteFile removes it.</summary>
    Public Sub CloseFile(Optional ByVal DeleteFile As Boolean = False)
        If FileIsOpen AndAlso Writing Then SaveToDisk()
        If DeleteFile AndAlso FilePath <> "" AndAlso File.Exists(FilePath) Then File.Delete(FilePath)
        FileIsOpen = False
        Writing = False
    End Sub

    Public Sub CloseAndDeleteFile()
        Dim WasWriting As Boolean = Writing
        CloseFile(True)
        If WasWriting Then Blocks.Clear()
    End Sub

    Private Sub SaveToDisk()
        If FilePath = "" Then Exit Sub
        Using W As New BinaryWriter(File.Create(FilePath))
            W.Write(FileMark)
            W.Write(XTSFlag) : W.Write(StartSeconds) : W.Write(StepSeconds) : W.Write(Frequency) : W.Write(TotalSteps)
            W.Write(Blocks.Count)
            For Each B As ObjectBlock In Blocks
                W.Write(B.ObjType)
                WriteList(W, B.Tags) : WriteList(W, B.ModelIndex) : WriteList(W, B.ParamIDs) : WriteList(W, B.UnitTypes)
            Next
            WriteList(W, PipeSegments)
            Dim NumRecords As Integer = If(Blocks.Count = 0, 0, Blocks(0).Records.Count)
            W.Write(NumRecords)
            For r As Integer = 0 To NumRecords - 1
                For Each B As ObjectBlock In Blocks
                    For o As Integer = 0 To B.Tags.Count - 1
                        For p As Integer = 0 To B.ParamIDs.Count - 1
                            W.Write(B.Records(r)(o, p))
                        Next
                    Next
                Next
            Next
            W.Write(Costs.Count)
            For Each Kind As KeyValuePair(Of Integer, Dictionary(Of Long, Single)) In Costs
                W.Write(Kind.Key) : W.Write(Kind.Value.Count)
                For Each Item As KeyValuePair(Of Long, Single) In Kind.Value
                    W.Write(Item.Key) : W.Write(Item.Value)
                Next
            Next
        End Using
    End Sub

    Private Function ReadFromDisk(ByVal PathName As String) As Boolean
        Try
            Using R As New BinaryReader(File.OpenRead(PathName))
                If R.ReadString() <> FileMark Then Return False
                XTSFlag = R.ReadInt32() : StartSeconds = R.ReadDouble() : StepSeconds = R.ReadDouble()
                Frequency = R.ReadInt32() : TotalSteps = R.ReadInt32()
                Blocks.Clear() : Costs.Clear()
                For b As Integer = 1 To R.ReadInt32()
                    Dim B1 As New ObjectBlock With {.ObjType = R.ReadInt32()}
                    B1.Tags = ReadList(R) : B1.ModelIndex = ReadList(R) : B1.ParamIDs = ReadList(R) : B1.UnitTypes = ReadList(R)
                    Blocks.Add(B1)
                Next
                PipeSegments = ReadList(R)
                Dim NumRecords As Integer = R.ReadInt32()
                For rec As Integer = 1 To NumRecords
                    For Each B As ObjectBlock In Blocks
                        Dim Record(Math.Max(B.Tags.Count, 1) - 1, Math.Max(B.ParamIDs.Count, 1) - 1) As Single
                        For o As Integer = 0 To B.Tags.Count - 1
                            For p As Integer = 0 To B.ParamIDs.Count - 1
                                Record(o, p) = R.ReadSingle()
                            Next
                        Next
                        B.Records.Add(Record)
                    Next
                Next
                For k As Integer = 1 To R.ReadInt32()
                    Dim Kind As Integer = R.ReadInt32()
                    Dim Items As New Dictionary(Of Long, Single)
                    For i As Integer = 1 To R.ReadInt32()
                        Dim Key As Long = R.ReadInt64()
                        Items(Key) = R.ReadSingle()
                    Next
                    Costs(Kind) = Items
                Next
            End Using
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is EndOfStreamException
            Return False
        End Try
        FillTagTables()
        Return True
    End Function

    Private Shared Sub WriteList(ByVal W As BinaryWriter, ByVal Items As List(Of Integer))
        W.Write(Items.Count)
        For Each Item As Integer In Items : W.Write(Item) : Next
    End Sub

    Private Shared Function ReadList(ByVal R As BinaryReader) As List(Of Integer)
        Dim Items As New List(Of Integer)
        For i As Integer = 1 To R.ReadInt32() : Items.Add(R.ReadInt32()) : Next
        Return Items
    End Function

    Private Sub FillTagTables()
        PipeTagTable.Clear() : JctTagTable.Clear()
        Dim B As ObjectBlock = FindBlock(TransObjTypeEnum.TransObjTypePipe)
        If B IsNot Nothing Then
            For o As Integer = 0 To B.Tags.Count - 1 : PipeTagTable(B.Tags(o)) = o + 1 : Next
        End If
        B = FindBlock(TransObjTypeEnum.TransObjTypeJct)
        If B IsNot Nothing Then
            For o As Integer = 0 To B.Tags.Count - 1 : JctTagTable(B.Tags(o)) = o + 1 : Next
        End If
    End Sub

    ''' <summary>
    ''' Compares the timing of this file with the timing the multi-scenario view uses and tells the
    ''' first difference (MultiScenErrorEnum).
    ''' </summary>
    Public Function CheckMultiScenFile(ByVal MaxTimeSteps As Integer, ByVal SaveFrequency As Integer, ByVal StartTime As Double, ByVal DeltaTime As Double) As Integer
        If Not FileIsOpen Then Return MultiScenErrorEnum.multiscenerrorNoOutputFile
        If TotalSteps <> MaxTimeSteps Then Return MultiScenErrorEnum.multiscenerrorXTSSteps
        If Frequency <> SaveFrequency Then Return MultiScenErrorEnum.multiscenerrorXTSFrequency
        If Math.Abs(StartSeconds - StartTime) > 0.000001 * Math.Max(1, Math.Abs(StartTime)) Then Return MultiScenErrorEnum.multiscenerrorXTSStartTime
        If Math.Abs(StepSeconds - DeltaTime) > 0.000001 * Math.Max(1, Math.Abs(DeltaTime)) Then Return MultiScenErrorEnum.multiscenerrorXTSDeltaTime
        Return MultiScenErrorEnum.multiscenerrorNone
    End Function

#End Region

#Region "Reading"

    Private Function FindBlock(ByVal ObjType As Integer) As ObjectBlock
        For Each B As ObjectBlock In Blocks
            If B.ObjType = ObjType Then Return B
        Next
        Return Nothing
    End Function

    Public Function GetStartTimeSecondsForData() As Double
        Return StartSeconds
    End Function

    Public Function GetTimeStepSecondsForData() As Double
        Return StepSeconds
    End Function

    Public Function GetStopTimeSecondsForData() As Double
        Return StartSeconds + TotalSteps * StepSeconds
    End Function

    ''' <summary>How many solver time steps lie between two saved records.</summary>
    Public Function GetFrequencyForData() As Integer
        Return Frequency
    End Function

    ''' <summary>The number of solver time steps of the run.</summary>
    Public Function GetNumberOfTimeSteps() As Integer
        Return TotalSteps
    End Function

    ''' <summary>The saved time step (a multiple of the frequency, or the last step) nearest to a time in seconds.</summary>
    Public Function GetNearestTimeStepInFile(ByVal TimeSeconds As Double) As Integer
        If StepSeconds <= 0 Then Return 0
        Dim StepIndex As Integer = CInt(Math.Round((TimeSeconds - StartSeconds) / StepSeconds / Frequency)) * Frequency
        If StepIndex > TotalSteps Then StepIndex = TotalSteps
        If StepIndex < 0 Then StepIndex = 0
        Return StepIndex
    End Function

    ''' <summary>The record of a solver time step; a negative step means the last record (steady results).</summary>
    Private Function RecordIndex(ByVal B As ObjectBlock, ByVal TimeStep As Integer) As Integer
        Dim Last As Integer = B.Records.Count - 1
        If TimeStep < 0 OrElse TimeStep >= TotalSteps Then Return Last
        Return Math.Min(CInt(Math.Round(TimeStep / Frequency)), Last)
    End Function

    Private Function RecordTime(ByVal Index As Integer) As Double
        Return Math.Min(StartSeconds + CDbl(Index) * Frequency * StepSeconds, GetStopTimeSecondsForData())
    End Function

    ''' <summary>The index in the file of the object with a tag; SuggestedIndex is tried first. 0 when the file does not hold it.</summary>
    Public Function GetObjIndexFromTag(ByVal ObjType As Integer, ByVal Tag As Integer, Optional ByVal SuggestedIndex As Integer = 0) As Integer
        Dim B As ObjectBlock = FindBlock(ObjType)
        If B Is Nothing Then Return 0
        If SuggestedIndex > 0 AndAlso SuggestedIndex <= B.Tags.Count AndAlso B.Tags(SuggestedIndex - 1) = Tag Then Return SuggestedIndex
        Return B.Tags.IndexOf(Tag) + 1
    End Function

    ''' <summary>Input data of a pipe kept in the file: the number of its length segments.</summary>
    Public Function GetPipeInputValue(ByVal PipeIndexInFile As Integer, ByVal Data As PipeInputDataEnum, ByVal Section As Integer) As Integer
        If Data = PipeInputDataEnum.pipeinputNumLenSegs AndAlso PipeIndexInFile >= 1 AndAlso PipeIndexInFile <= PipeSegments.Count Then Return PipeSegments(PipeIndexInFile - 1)
        Return 0
    End Function

    ''' <summary>
    ''' One value: the object's parameter at a time step (negative: the last record). Costs are read
    ''' by cost type. Units "None" or empty give base units; other units convert from the
    ''' parameter's base unit. The no-data flag when the file does not hold the value.
    ''' </summary>
    Public Function GetSingleValue(ByVal ObjType As Integer, ByVal ObjIndex As Integer, ByVal ParamID As Integer, ByVal Location As Single, ByVal TimeStep As Integer, ByVal Units As String, ByVal FlowDirection As Boolean, ByVal Time_ms As Long) As Double
        If Costs.ContainsKey(ObjType) Then
            Dim Value As Single
            If Costs(ObjType).TryGetValue(CostKey(ObjIndex, ParamID), Value) Then Return Value
            Return GetSpecialOutputFlags(6, False)
        End If
        Dim B As ObjectBlock = FindBlock(ObjType)
        If B Is Nothing OrElse ObjIndex < 1 OrElse ObjIndex > B.Tags.Count OrElse B.Records.Count = 0 Then Return GetSpecialOutputFlags(6, False)
        Dim p As Integer = B.ParamIDs.IndexOf(ParamID)
        If p < 0 Then Return GetSpecialOutputFlags(6, False)
        Return ToUnits(B.Records(RecordIndex(B, TimeStep))(ObjIndex - 1, p), B.UnitTypes(p), Units)
    End Function

    ''' <summary>
    ''' The values of one object's parameter at every saved step from StartTime to StopTime
    ''' (seconds), counted from 1, and the time of each point in seconds.
    ''' </summary>
    Public Sub GetRangeValues(ByVal ObjType As Integer, ByVal ObjIndex As Integer, ByVal ParamID As Integer, ByRef NumPoints As Integer, ByRef Values() As Single,
                              ByVal StartTime As Double, ByVal StopTime As Double, ByVal Section As Integer, ByVal SubSection As Integer, ByVal Units As String,
                              ByVal FlowDirection As Boolean, ByVal IncludeEnds As Boolean, ByRef Times() As Single)
        NumPoints = 0
        Dim B As ObjectBlock = FindBlock(ObjType)
        Dim p As Integer = If(B Is Nothing, -1, B.ParamIDs.IndexOf(ParamID))
        If p < 0 OrElse ObjIndex < 1 OrElse ObjIndex > B.Tags.Count Then Exit Sub
        Dim Tolerance As Double = StepSeconds * 0.001
        ReDim Values(B.Records.Count) : ReDim Preserve Times(B.Records.Count)
        For r As Integer = 0 To B.Records.Count - 1
            Dim T As Double = RecordTime(r)
            If T >= StartTime - Tolerance AndAlso T <= StopTime + Tolerance Then
                If r > 0 AndAlso Math.Abs(T - RecordTime(r - 1)) < Tolerance Then NumPoints -= 1
                NumPoints += 1
                Values(NumPoints) = CSng(ToUnits(B.Records(r)(ObjIndex - 1, p), B.UnitTypes(p), Units))
                Times(NumPoints) = CSng(T)
            End If
        Next
    End Sub

    ''' <summary>The largest (MaxFlag, FindMax) or smallest value of an object's parameter over the saved steps in a range (-1: all).</summary>
    Public Function GetMaxMinValue(ByVal ObjType As Integer, ByVal ObjIndex As Integer, ByVal ParamID As Integer, ByVal MaxMin As Integer, ByVal FlowDirection As Boolean,
                                   ByVal Section As Integer, ByVal StartStep As Integer, ByVal StopStep As Integer, ByVal SubSection As Integer, ByVal Units As String, ByVal SkipFlags As Boolean) As Double
        Dim B As ObjectBlock = FindBlock(ObjType)
        Dim p As Integer = If(B Is Nothing, -1, B.ParamIDs.IndexOf(ParamID))
        If p < 0 OrElse ObjIndex < 1 OrElse ObjIndex > B.Tags.Count OrElse B.Records.Count = 0 Then Return GetSpecialOutputFlags(6, False)
        Dim First As Integer = If(StartStep < 0, 0, RecordIndex(B, StartStep))
        Dim Last As Integer = If(StopStep < 0, B.Records.Count - 1, RecordIndex(B, StopStep))
        Dim FindMax As Boolean = (MaxMin = MaxMinEnum.MaxFlag OrElse MaxMin = MaxMinEnum.FindMax)
        Dim Flag As Double = GetSpecialOutputFlags(0, True)
        Dim Found As Boolean = False
        Dim Result As Double
        For r As Integer = First To Last
            Dim V As Double = B.Records(r)(ObjIndex - 1, p)
            If SkipFlags AndAlso V <= Flag Then Continue For
            If Not Found OrElse (FindMax AndAlso V > Result) OrElse (Not FindMax AndAlso V < Result) Then Result = V
            Found = True
        Next
        If Not Found Then Return GetSpecialOutputFlags(6, False)
        Return ToUnits(Result, B.UnitTypes(p), Units)
    End Function

    ''' <summary>A stored base value in the given units (pressures from psia, temperatures from the base temperature).</summary>
    Private Shared Function ToUnits(ByVal Value As Double, ByVal UnitType As Integer, ByVal Units As String) As Double
        If String.IsNullOrEmpty(Units) OrElse Units = "None" OrElse UnitType < 0 Then Return Value
        If Value <= GetSpecialOutputFlags(0, True) Then Return Value
        Select Case UnitType
            Case UnitTypeEnum.utPressure
                Return ConvertPressure(Value, "psia", Units, -1)
            Case UnitTypeEnum.utTemperature
                Return ConvertTemperature(Value, "", Units)
            Case Else
                Return Value * GetConversionFactor(UnitType, UnitFamily(UnitType).BaseUnit, Units)
        End Select
    End Function

#End Region

End Class
