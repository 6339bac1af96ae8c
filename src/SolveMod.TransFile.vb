Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Math

Module SolveMod
  Private MSPipeOutput As MultiScenarioOutput
  Friend MSOptPipeOutput As MultiScenarioOutput

  Private MSOutputNumScenarios As Integer
  Private MSOutputScenarioIndex() As Integer
  Private MSOutputTransFileIndex() As Integer
  Private MSOutputTransFile() As TransientOutputFile

  ''' <summary>
  ''' Returns 0 when no multi-scenario file belongs to the current scenario; the file arrays start
  ''' at 1.
  ''' </summary>
  Friend Function GetCurrentScenarioTransOutFileIndex() As Integer
    Dim Index As Integer
    GetCurrentScenarioTransOutFileIndex = 0
    For Index = 1 To MSOutputNumScenarios
      If MSOutputTransFile(Index).ScenarioIndexForFile = ScenarioMgr.CurrentNumber Then
        GetCurrentScenarioTransOutFileIndex = Index
        Exit For
      End If
    Next
  End Function
  ''' <summary>
  ''' Returns the value for one object and parameter in the given scenario's transient file, or the
  ''' flag from GetSpecialOutputFlags(6) when the file cannot be opened or the tag is not in it.
  ''' </summary>
  Friend Function GetSpecificDataFromTransFile(ByRef ScenarioIndex As Integer, ByRef ObjectType As TransObjTypeEnum, ByRef ObjTag As Integer, ByRef ParameterID As Integer, Optional ByRef Time As Single = 0, Optional ByRef TimeStep As Integer = 0, Optional ByVal SuggestedIndex As Integer = 0) As Single
    Dim Index As Integer, ObjIdx As Integer
    Dim CheckTransOutFile As TransientOutputFile
    Dim OpenError As Integer
    Dim MSOutputFileIndex As Integer
    OpenError = 0
    MSOutputFileIndex = 0
    For Index = 1 To MSOutputNumScenarios
      If MSOutputScenarioIndex(Index) = ScenarioIndex Then
        MSOutputFileIndex = Index
        Exit For
      End If
    Next
    If MSOutputFileIndex > 0 Then
      If MSOutputTransFile(MSOutputFileIndex).FileIsOpen Then
        CheckTransOutFile = MSOutputTransFile(MSOutputFileIndex)
      Else
        ' A listed file that is not open counts as not found, so a temporary file is opened for
        ' this one lookup.
        MSOutputFileIndex = 0
      End If
    End If
    If MSOutputFileIndex = 0 Then
      CheckTransOutFile = New TransientOutputFile
      CheckTransOutFile.OpenFile(False, ScenarioIndex, True)
      If Not CheckTransOutFile.FileIsOpen Then OpenError = 1
    End If

    If OpenError = 0 Then    'transient output files successfully opened
      ObjIdx = CheckTransOutFile.GetObjIndexFromTag(ObjectType, ObjTag, SuggestedIndex)
      If ObjIdx > 0 Then
        GetSpecificDataFromTransFile = CheckTransOutFile.GetSingleValue(ObjectType, ObjIdx, ParameterID, Time, TimeStep, "None", True, 0)
      Else
        'error condition for transient output file
        GetSpecificDataFromTransFile = CSng(GetSpecialOutputFlags(6, False))
      End If
    Else
      'error condition for transient output file
      GetSpecificDataFromTransFile = CSng(GetSpecialOutputFlags(6, False))
    End If
    ' Only a file opened here is closed; files held in MSOutputTransFile stay open for later
    ' lookups.
    If OpenError = 0 And MSOutputFileIndex = 0 Then CheckTransOutFile.CloseFile(False)
    CheckTransOutFile = Nothing
  End Function
  ''' <summary>
  ''' TransFileIndex 0 reads the main transient file and 1 to MSOutputNumScenarios read a
  ''' multi-scenario file; any other index returns 0. TimeStep -1 asks for the max or min over all
  ''' steps instead of one step.
  ''' </summary>
  Friend Function GetValueFromTransFile(ByRef TransFileIndex As Integer, ByRef ObjectType As TransObjTypeEnum, ByRef ObjectIndexInFile As Integer, ByRef ParamType As Integer, ByRef TimeStep As Integer, Optional ByRef MinMaxFlag As MaxMinEnum = MaxMinEnum.MinFlag) As Single
    Dim valFloat As Single
    If TransFileIndex = 0 Then
      If TimeStep = -1 Then
        valFloat = TransOutFile.GetMaxMinValue(ObjectType, ObjectIndexInFile, ParamType, MinMaxFlag, True, 0, -1, -1, -1, "None", True)
      Else
        valFloat = TransOutFile.GetSingleValue(ObjectType, ObjectIndexInFile, ParamType, 0, TimeStep, "None", True, 0)
      End If
    ElseIf TransFileIndex > 0 And TransFileIndex <= MSOutputNumScenarios Then
      If TimeStep = -1 Then
        valFloat = MSOutputTransFile(TransFileIndex).GetMaxMinValue(ObjectType, ObjectIndexInFile, ParamType, MinMaxFlag, True, 0, -1, -1, -1, "None", True)
      Else
        valFloat = MSOutputTransFile(TransFileIndex).GetSingleValue(ObjectType, ObjectIndexInFile, ParamType, 0, TimeStep, "None", True, 0)
      End If
    End If
    GetValueFromTransFile = valFloat
  End Function

  ''' <summary>
  ''' Index -1 means OutputRow is a multi-scenario row; otherwise OutputRow is the pipe index. On
  ''' return PipeIndex 0 means TransValue holds the result, a positive PipeIndex means the caller
  ''' reads the hydraulic output, and -1 means show nothing.
  ''' </summary>
  Private Sub GetPipeIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, _
          ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, _
          ByRef PipeIndex As Integer, ByRef TransValue As Double)
    Dim TransIndex As Integer
    If Index = -1 Then
      PipeIndex = MSPipeOutput(OutputRow)    'get the PipeIndex from array
      TransIndex = MSOutputTransFileIndex(MSPipeOutput.MSOutScenIndex(OutputRow))   'index to the MSOutputTransFile array
      ' When rows are not shown side by side, the pipe index is remapped by tag to its position in
      ' that scenario's transient file.
      If TransIndex > 0 And GetDataFromTransientFile And OutputData.MultiScenDisplay = 0 Then PipeIndex = GetTransFileIndexFromTag(TransIndex, TransObjTypeEnum.TransObjTypePipe, PipeObj(PipeIndex).Number, PipeIndex)
    Else
      PipeIndex = OutputRow                       'directly assign the PipeIndex from the matrix
    End If

    If PipeIndex > 0 Then      'pipe object found or object is input text
      If GetDataFromTransientFile Then  'find value in transient out file
        If Index >= 0 Then  'find value in trans out file
          TransIndex = GetCurrentScenarioTransOutFileIndex()
          If TransIndex > 0 Then
            If MSOutputTransFile(TransIndex).FileIsOpen Then
              PipeIndex = GetTransFileIndexFromTag(TransIndex, TransObjTypeEnum.TransObjTypePipe, PipeObj(PipeIndex).Number, PipeIndex)
            Else
              TransIndex = 0
            End If
          End If
          ' Falls back to the main transient file; -1 marks that neither file is open, which gives
          ' the not-available flag.
          If TransIndex = 0 Then 'file not open for this scenario or messed up
            If TransOutFile.FileIsOpen Then
              PipeIndex = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypePipe, PipeObj(PipeIndex).Number, PipeIndex)
            Else
              TransIndex = -1
            End If
          End If
        End If

        If TransIndex = 0 Then
          'find value in transient output file
          TransValue = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, OutType, 0, TimeStep, "None", True, 0)
        ElseIf TransIndex > 0 Then
          TransValue = MSOutputTransFile(TransIndex).GetSingleValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, OutType, 0, TimeStep, "None", True, 0)
        Else
          TransValue = GetSpecialOutputFlags(3, False)
        End If
        ' Zero tells the caller the value is already in TransValue.
        PipeIndex = 0
      Else
        'pipe value is already calculated really from hydraulic output file
        TransValue = 0
        If Index = -1 Then  'need to map scenario + obj index to current scenario index
          PipeIndex = MSPipeOutput.CurrentScenarioObjIndex(OutputRow)
          If PipeOutputParams(OutType).TextOnlyOutput Then
            ' Text-only outputs are shown only for rows of the current scenario.
            If MSPipeOutput.ScenIndex(OutputRow) <> ScenarioMgr.CurrentNumber Then PipeIndex = -1
          End If
        End If
      End If
    Else
      ' No pipe found, so the value is flagged as not available.
      TransValue = GetSpecialOutputFlags(3, False)   'pipe input value
      PipeIndex = 0
    End If
  End Sub    'GetPipeIndexOrValueFromOutFile
  ''' <summary>
  ''' Same lookup as for pipes, plus archived design results. ArchiveStringValue carries text
  ''' results or N/A.
  ''' </summary>
  Private Sub GetOptPipeIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, _
          ByRef RowOptPipeIndex() As Integer, _
          ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, _
          ByRef UseArchiveStringData As Boolean, _
          ByRef PipeIndex As Integer, ByRef TransValue As Double, _
          ByRef ArchiveStringValue As String)
    Dim TransIndex As Integer, ObjType As Integer
    Dim ScenarioIndex As Integer, ObjTag As Integer
    Dim Qstr As String, CaptureData As Boolean
    CaptureData = UseArchiveStringData
    If Index = -1 Then
      PipeIndex = MSOptPipeOutput(OutputRow)    'get the PipeIndex from array
      ObjType = MSOptPipeOutput.ObjTypeIndex(OutputRow)
      TransIndex = MSOutputTransFileIndex(MSOptPipeOutput.MSOutScenIndex(OutputRow))   'index to the MSOutputTransFile array
      ' Untagged rows (ObjType 0) can only show outputs 17 to 19, which come from the archives.
      If ObjType = 0 Then
        Select Case OutType
          Case 17 To 19
            CaptureData = True 'design value of function value or denormalized design value from archives
        End Select
      End If
    Else
      PipeIndex = RowOptPipeIndex(OutputRow)                       'directly assign the PipeIndex from the matrix
    End If

    ' An untagged row without archive data has no value, so both the number and the text are not
    ' available.
    If Index = -1 And ObjType = 0 And CaptureData = False Then 'only get denormalized design variables from archives - per lookups above
      TransValue = GetSpecialOutputFlags(3, False)   'pipe not tagged - fixed value parameter
      PipeIndex = 0
      ArchiveStringValue = GetSpecialOutputTextNA()
    ElseIf PipeIndex > 0 Then      'pipe object found or object is input text
      If GetDataFromTransientFile And CaptureData = False Then  'find value in transient out file
        If Index >= 0 Then  'find value in trans out file
          TransIndex = GetCurrentScenarioTransOutFileIndex()
          If TransIndex > 0 Then
            If MSOutputTransFile(TransIndex).FileIsOpen Then
              ' ObjType is reused here to hold the object's index in the transient file.
              ObjType = GetTransFileIndexFromTag(TransIndex, TransObjTypeEnum.TransObjTypeOptPipe, PipeObj(PipeIndex).Number, 0)
            Else
              TransIndex = 0
            End If
          End If
          If TransIndex = 0 Then 'file not open for this scenario or messed up
            If TransOutFile.FileIsOpen Then
              ObjType = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypeOptPipe, PipeObj(PipeIndex).Number, 0)
            Else
              TransIndex = -1
            End If
          End If
        End If

        If TransIndex = 0 Then
          'find value in transient output file
          TransValue = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypeOptPipe, ObjType, OutType, 0, TimeStep, "None", True, 0)
        ElseIf TransIndex > 0 Then
          TransValue = MSOutputTransFile(TransIndex).GetSingleValue(TransObjTypeEnum.TransObjTypeOptPipe, ObjType, OutType, 0, TimeStep, "None", True, 0)
        Else
          TransValue = GetSpecialOutputFlags(3, False)
        End If
        PipeIndex = 0
      ElseIf CaptureData Then                             'found value or flag in archives
        TransValue = 0
        Dim objid As Integer = PipeObj(PipeIndex).Number
        ' Rows keep their own scenario; direct lookups use the current scenario.
        If Index = -1 Then ScenarioIndex = MSOptPipeOutput.ScenIndex(OutputRow) Else ScenarioIndex = ScenarioMgr.CurrentNumber      'either current scenario index or index stored with output data
        Dim sc As Scenario = ScenarioMgr.Scenario(ScenarioIndex)
        sc.GetArchiveLineForTag(objtypesEnum.objtypePipeOptOutput, 1, objid, Qstr, ObjTag)    'try Main category first
        ' ObjTag 0 after the lookup means an archive line was found.
        If ObjTag = 0 Then                           'valid archive line found - use it
          PipeObj(PipeIndex).GetOptArchiveOutputValue(Qstr, OutType, ArchiveStringValue, ObjTag)   'get specific data from archived string
          If ObjTag = 0 Then PipeIndex = 0
          ' Output 19 is numeric, so the text is converted into TransValue and cleared.
          If OutType = 19 Then
            TransValue = CommonNumbers.CSingle(ArchiveStringValue, False, False)
            ArchiveStringValue = ""
          End If
        Else
          ArchiveStringValue = GetSpecialOutputTextNA()     'use N/A (here N/A is returned as a string - rather than in the actual output array)
        End If
      Else
        TransValue = 0
        If Index = -1 Then                            'need to map scenario + obj index to current scenario index
          PipeIndex = MSOptPipeOutput.CurrentScenarioObjIndex(OutputRow)
          If PipeOptOutputParams(OutType).TextOnlyOutput Then
            If MSOptPipeOutput.ScenIndex(OutputRow) <> ScenarioMgr.CurrentNumber Then PipeIndex = -1
          End If
        End If
      End If
    Else
      TransValue = GetSpecialOutputFlags(3, False)   'pipe input value
      PipeIndex = 0
      ArchiveStringValue = GetSpecialOutputTextNA()
    End If
  End Sub    'GetOptPipeIndexOrValueFromOutFile

End Module
