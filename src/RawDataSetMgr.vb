Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO

''' <summary>
''' Sets are stored from index 1 up; slot 0 is never filled, and an index of 0 means no set
''' throughout. The array's upper bound can exceed mvarNumRawDataSets after a clear or the last
''' destroy. When EXE_Mode is set, each method carries on past a failing statement, so a failure can
''' leave its work half done.
''' </summary>
Friend Class RawDataSetMgr
    Private mvarNumRawDataSets As Integer
    Private mvarRawDataSet() As RawDataSet

    ''' <summary>
    ''' A match on the tag in any scenario counts. An unknown key gives False.
    ''' </summary>
    Friend Function IsObjectReferenced(ByRef SetKey As String, ByRef ObjTag As Integer) As Boolean
        If (EXE_Mode) Then On Error Resume Next

        Dim SetNum, Index As Integer
        Dim Answer As Boolean
        Dim DSet As RawDataSet

        Answer = False
        SetNum = GetDataSetIndex(SetKey)
        If SetNum > 0 Then
            DSet = mvarRawDataSet(SetNum)
            For Index = 1 To DSet.NumRefObjects
                If DSet.RefObjTag(Index) = ObjTag Then
                    Answer = True
                    Exit For
                End If
            Next Index
            DSet = Nothing
        End If

        IsObjectReferenced = Answer
    End Function

    ''' <summary>
    ''' Runs over every scenario that descends from the current path and holds the object. The old
    ''' reference is always dropped. An empty NewKey means the set is being deleted, so nothing is
    ''' added back.
    ''' </summary>
    Friend Sub ChangeRawDataRefsOnDataSetChange(ByRef CurrentObjTag As Integer, ByRef CurrentObjType As Integer, ByRef OriginalKey As String, ByRef NewKey As String)
        If (EXE_Mode) Then On Error Resume Next

        Dim OriginalSetNum As Integer
        Dim ObjIndex As Integer
        Dim ScenarioNum As Integer
        Dim JctTag As Integer
        Dim ConfigIndex As Integer
        Dim CurrentRef As String
        Dim JctTagAndNameString As String

        For ScenarioNum = 1 To ComponentData.ScenarioMgr.NumScenarios
            If (ComponentData.ScenarioMgr.IsScenarioADescendantOf(ComponentData.ScenarioMgr.Scenario(ScenarioNum).FullPath, _
                                               ComponentData.ScenarioMgr.CurrentPathName)) Then
                ObjIndex = ComponentData.ScenarioMgr.Scenario(ScenarioNum).FindObjIndexInScenarioList(CurrentObjType, CurrentObjTag, 1)
                If ObjIndex > -1 Then
                    OriginalSetNum = GetDataSetIndex(OriginalKey)
                    If OriginalSetNum > 0 Then
                        mvarRawDataSet(OriginalSetNum).RemoveRefObj(CurrentObjTag, ScenarioNum)
                    End If
                    If CurrentObjType = 1 And Not EmptyString(NewKey) Then	'  if object is a junction and dataset is not being deleted
                        JctTagAndNameString = ComponentData.ScenarioMgr.Scenario(ScenarioNum).GetJctTagAndNameFromList(ObjIndex, 3)
                        ' The leading number in the list entry is compared with 17, the pump type
                        ' used in UpdateDataForAllReferences.
                        JctTag = CInteger(JctTagAndNameString, False)
                        'make sure that the data object is the correct object
                        ComponentData.ScenarioMgr.SetAllJctDataObj(ScenarioNum, CurrentObjTag)
                        ' AllJctTypeObj holds whichever object was loaded last, so
                        ' SetAllJctDataObj must run before its file names are read. A pump can use
                        ' the key in more than one config, and each matching config calls
                        ' AddRawDataReference.
                        If JctTag = 17 Then
                            With AllJctTypeObj.JPump
                                For ConfigIndex = 1 To .NumConfigs
                                    CurrentRef = .PumpConfig(ConfigIndex).RawDataFileName
                                    If CurrentRef = NewKey Then
                                        ComponentData.RawDataManager.AddRawDataReference(NewKey, CurrentObjTag, ScenarioNum, 1)
                                    End If
                                Next ConfigIndex
                            End With
                        Else
                            CurrentRef = AllJctTypeObj.RawDataFileName
                            If CurrentRef = NewKey Then
                                ComponentData.RawDataManager.AddRawDataReference(NewKey, CurrentObjTag, ScenarioNum, 1)
                            End If
                        End If
                    End If
                End If
            End If
        Next ScenarioNum
    End Sub

    ''' <summary>
    ''' Returns -1 for tag 0, 0 when no set has RefKey, and otherwise whatever AddRefObj returns.
    ''' </summary>
    Friend Function AddRawDataReference(ByRef RefKey As String, ByRef RefObjTag As Integer, ByRef RefObjTagScenNum As Integer, ByRef RefObjType As Integer) As Integer
        If (EXE_Mode) Then On Error Resume Next

        Dim SetNum As Integer
        Dim ObjIndex As Integer

        SetNum = ComponentData.RawDataManager.GetDataSetIndex(RefKey)
        ObjIndex = 0

        If RefObjTag = 0 Then
            ObjIndex = -1
        Else
            If SetNum > 0 Then
                ObjIndex = ComponentData.RawDataManager.RawDataSet(SetNum).AddRefObj(RefObjTag, RefObjTagScenNum, RefObjType)
            End If
        End If
        AddRawDataReference = ObjIndex
    End Function

    Friend Sub DeleteAndShiftScenarioReferences(ByRef ScenarioIndex As Integer)
        If (EXE_Mode) Then On Error Resume Next

        Dim Index As Integer

        For Index = 1 To mvarNumRawDataSets
            ' The parentheses pass ScenarioIndex by value, so a set cannot change the caller's
            ' variable.
            mvarRawDataSet(Index).DeleteAndShiftScenarioReferences((ScenarioIndex))
        Next Index
    End Sub

    ''' <summary>
    ''' With no start, every set is printed. With only a start, just that set is printed; for
    ''' example, (2) prints set 2 only. If either end lies past the last set, nothing is printed.
    ''' </summary>
    Friend Sub PrintRawDataReferences(Optional ByRef StartSetNum As Integer = 0, Optional ByRef EndSetNum As Integer = 0)	' Prints the references between the raw data sets and the objects that reference them
        Dim Start, Stop_Renamed, SetNum As Integer

        If StartSetNum <= 0 Then
            Start = 1
            Stop_Renamed = mvarNumRawDataSets
        Else
            Start = StartSetNum
            If EndSetNum <= 0 Then
                Stop_Renamed = StartSetNum
            Else
                Stop_Renamed = EndSetNum
            End If
        End If
        ' Make sure that what we want to print exists
        If Start > mvarNumRawDataSets Or Stop_Renamed > mvarNumRawDataSets Then
            Exit Sub
        End If
        For SetNum = Start To Stop_Renamed
            mvarRawDataSet(SetNum).PrintRawDataReferences()
        Next SetNum
    End Sub

    Friend Sub RemoveAllReferencesOfTag(ByRef ObjTag As Integer, ByRef ObjType As Integer, ByRef ScenarioIndex As Integer)
        If (EXE_Mode) Then On Error Resume Next

        Dim SetPtr As RawDataSet
        Dim Index As Integer

        For Index = 1 To mvarNumRawDataSets
            SetPtr = mvarRawDataSet(Index)
            ' Only sets of the matching object type are touched.
            If SetPtr.RefObjType = ObjType Then
                SetPtr.RemoveRefObj(ObjTag, ScenarioIndex)
            End If
            SetPtr = Nothing
        Next Index
    End Sub

    Friend Sub RemoveRawDataReference(ByRef RefKey As String, ByRef RefObjTag As Integer, ByRef RefObjTagScenNum As Integer)
        If (EXE_Mode) Then On Error Resume Next

        Dim Index As Integer

        Index = ComponentData.RawDataManager.GetDataSetIndex(RefKey)
        If Index > 0 Then
            ComponentData.RawDataManager.RawDataSet(Index).RemoveRefObj(RefObjTag, RefObjTagScenNum)
        End If
    End Sub

    ''' <summary>
    ''' CurrentObjType must be 1, otherwise nothing happens. If either key has no set, nothing
    ''' changes. When the keys differ, each reference in the current scenario and its descendants
    ''' moves from the old set to the new one. Data is copied only to other junctions in the current
    ''' scenario.
    ''' </summary>
    Friend Sub UpdateDataForAllReferences(ByRef CurrentObj As JunctionCommon, ByRef CurrentObjType As Integer, ByRef OldRefKey As String, ByRef NewRefKey As String, Optional ByRef DataType As Integer = 0)
        If (EXE_Mode) Then On Error Resume Next

        Dim RawDataSetNum As Integer        ' Index of raw data set under my microscope
        Dim OldRawDataSetNum As Integer     ' Old index of raw data set for this Junction
        Dim JunctionNumber As Integer       ' Index of junction referencing this raw data set
        Dim Index As Integer                ' Index into loop for all objects referencing raw data set
        Dim ScenarioNum As Integer          ' ID of scenario 
        Dim RefObjTag As Integer            ' ID of junction referencing raw data set
        Dim ConfigIndex As Integer          ' Index of configuration 
        Dim ReturnIndex As Integer

        If OldRefKey = NewRefKey Then
            RawDataSetNum = GetDataSetIndex(NewRefKey)
            OldRawDataSetNum = RawDataSetNum
        Else
            RawDataSetNum = GetDataSetIndex(NewRefKey)
            OldRawDataSetNum = GetDataSetIndex(OldRefKey)
        End If
        'Check that the data set exists (error checking!)
        If RawDataSetNum = 0 Then
            Exit Sub
        End If
        If OldRawDataSetNum = 0 Then
            Exit Sub
        End If

        If CurrentObjType = 1 Then ' Must be a junction
            Index = 1
            ' The count is read again on every pass because moving a reference shrinks the old
            ' set.
            Do While Index <= RawDataSet(OldRawDataSetNum).NumRefObjects
                '       Loop through each Object referencing the raw data set
                RefObjTag = RawDataSet(OldRawDataSetNum).RefObjTag(Index)
                ScenarioNum = RawDataSet(OldRawDataSetNum).RefObjectScenarioNum(Index)
                If ScenarioNum = ComponentData.ScenarioMgr.CurrentNumber Then
                    ' After a move, Index is not advanced: the entry just removed from the old set
                    ' lets the next one take its place. It is advanced only when nothing was
                    ' removed.
                    If OldRawDataSetNum <> RawDataSetNum Then
                        Call RemoveRawDataReference(OldRefKey, RefObjTag, ComponentData.ScenarioMgr.CurrentNumber)
                        ReturnIndex = AddRawDataReference(NewRefKey, RefObjTag, ComponentData.ScenarioMgr.CurrentNumber, 1)
                    Else
                        Index = Index + 1
                    End If

                    ' Tag 0 and the junction that supplied the data are skipped. RefObjTag was
                    ' read before the move, so it is still valid here.
                    If (RefObjTag <> CurrentObj.Number) And (RefObjTag > 0) Then
                        ' Get junction number from junction tag
                        JunctionNumber = JctIndexFromTag(RefObjTag)
                        If JunctionNumber > 0 Then
                            ' 0 copies the shared raw data and the key. 7 copies only the pump
                            ' config that used OldRefKey, passing its index negated. Any other
                            ' value moves references without copying data.
                            Select Case DataType
                                Case 0
                                    Call JctObj(JunctionNumber).CopyMeFrom(CurrentObj, 6)
                                    JctObj(JunctionNumber).RawDataFileName = NewRefKey
                                Case 7 ' Only 1 state variable in this case
                                    If JctObj(JunctionNumber).JctType = 17 Then ' Is it a pump?
                                        ConfigIndex = JctObj(JunctionNumber).GetRawDataConfigIndex(OldRefKey)
                                        If ConfigIndex > 0 Then
                                            ' copy one pump config parameter from a pump
                                            Call JctObj(JunctionNumber).JPump.CopyJctTypeFrom(CurrentObj, -ConfigIndex)
                                            JctObj(JunctionNumber).JPump.PumpConfig(ConfigIndex).RawDataFileName = NewRefKey
                                        End If
                                    End If
                            End Select
                        End If
                    End If
                Else
                    ' References held under scenario 0 are never moved.
                    If ScenarioNum > 0 Then
                        If ComponentData.ScenarioMgr.IsScenarioADescendantOf(ComponentData.ScenarioMgr.Scenario(ScenarioNum).FullPath, _
                                                           ComponentData.ScenarioMgr.CurrentPathName) Then
                            If OldRawDataSetNum <> RawDataSetNum Then
                                Call RemoveRawDataReference(OldRefKey, RefObjTag, ScenarioNum)
                                ReturnIndex = AddRawDataReference(NewRefKey, RefObjTag, ScenarioNum, 1)
                            Else
                                Index = Index + 1
                            End If
                        Else
                            Index = Index + 1
                        End If
                    Else
                        Index = Index + 1
                    End If
                End If
            Loop
        End If
    End Sub

    Private Sub Class_Initialize_Renamed()
        mvarNumRawDataSets = 0    ' reset size of data array
    End Sub
    Friend Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        ' Delete data set hierarchy.
        ClearAllRawDataSets()
        ' If the template data has no raw data set references, 
        '  mvarRawDataSet will be Nothing at this point
        mvarRawDataSet = Nothing
    End Sub

    ''' <summary>
    ''' The default property, so the manager can be indexed directly. An index outside 1 to the
    ''' count returns Nothing.
    ''' </summary>
    Default Friend ReadOnly Property RawDataSet(ByVal Index As Integer) As RawDataSet
        Get
            If (EXE_Mode) Then On Error Resume Next

            ' Make sure index is in range.
            If Index > 0 And Index <= mvarNumRawDataSets Then
                RawDataSet = mvarRawDataSet(Index)
            End If
        End Get
    End Property

    Friend ReadOnly Property NumRawDataSets() As Integer
        Get
            ' Return number of data sets in memory.
            NumRawDataSets = mvarNumRawDataSets
        End Get
    End Property

    Friend Sub WriteAllRawDataSets(ByRef StreamWriter As System.IO.StreamWriter)
        If (EXE_Mode) Then On Error Resume Next

        Dim SetNum As Integer

        ' check that none of the raw data sets are unused and remove them if they are
        ClearUnusedDataSets()
        StreamWriter.WriteLine()
        StreamWriter.WriteLine("[RAW DATA SETS]")	' Heading for the raw data sets list in the datafile
        StreamWriter.WriteLine("Number Raw Data Sets= " & ToSTR(mvarNumRawDataSets))		' How many raw data sets are there
        ' Write out the data sets
        For SetNum = 1 To mvarNumRawDataSets
            StreamWriter.WriteLine(RawDataSet(SetNum).BuildDataSetData(True))	' Write out this data set
        Next SetNum
    End Sub

    Friend Sub WriteAllRawDataReferences(ByRef StreamWriter As System.IO.StreamWriter, ByRef OnlyIncludeScenariosWritten As Boolean)
        If (EXE_Mode) Then On Error Resume Next

        Dim Index As Integer

        StreamWriter.WriteLine()
        StreamWriter.WriteLine("[RAW DATA REFERENCES]")	' Heading for the raw data references list in the datafile
        ' Write out the data sets
        For Index = 1 To mvarNumRawDataSets
            StreamWriter.WriteLine(RawDataSet(Index).BuildDataSetReference(OnlyIncludeScenariosWritten))	' Write out this data set
        Next Index
    End Sub

    Friend Sub ReadAllRawDataSets(ByRef FileNum As Integer)
        If (EXE_Mode) Then On Error Resume Next
        Dim Temp As String				' Temporary string value
        Dim HeadingCode As Integer				' Code for the heading
        Dim SetNum As Integer				' Number of the data set
        Dim SetKey As String				' String key for the data set
        Dim CharNum As Integer
        Dim Index As Integer
        Dim NumRawItems As Integer
        Dim SepType As Integer = 0

        'find number of raw data sets
        NEWFindHeading(FileNum, "[RAW DATA SETS]", HeadingCode, False, False)
        ' A nonzero code means the section was not found; nothing is read.
        If Not HeadingCode = 0 Then
            Exit Sub
        End If
        NEWReadNumberOfItems(FileNum, "Number Raw Data Sets", NumRawItems, HeadingCode, False)
        If HeadingCode <> 0 Then
            Exit Sub
        End If

        For Index = 1 To NumRawItems

            'Read sections for raw data sets
            Temp = NewLineInput(FileNum)
            Temp = Temp.Trim
            ' get the string key
            CharNum = 1
            Call GetStringData(Temp, CharNum, SepType, SetKey, HeadingCode, True)

            ' Create the raw data set reference
            SetNum = CreateRawDataSet(SetKey)
            ' CreateRawDataSet returns 0 for a key already in memory, so a duplicate line is
            ' skipped rather than merged.
            If SetNum > 0 Then
                ' Parse the rest of the data from the file
                CharNum = 1
                Call mvarRawDataSet(SetNum).ParseDataSetData(Temp, CharNum, True)
            End If
        Next Index
    End Sub

    Friend Sub ReadRawDataReferences(ByRef FileNum As Integer)
        If (EXE_Mode) Then On Error Resume Next
        Dim Temp As String				' Temporary string value
        Dim SetKey As String				' String key for the data set
        Dim SetNum As Integer				' Number of the data set
        Dim Index As Integer
        Dim CharNum As Integer
        Dim SepType As Integer = 0
        Dim HeadingCode As Integer				' Code for the heading

        NEWFindHeading(FileNum, "[RAW DATA REFERENCES]", HeadingCode, False, False)
        If Not HeadingCode = 0 Then
            'No raw data set references found -
            '  Test data files that do not have any raw data references will have only two tables
            '  Need to add default data to Unknown Scenario
            '  Assume test data file -- call Scenario Manager routine to set these default ref lists
            ComponentData.ScenarioMgr.SetRawDataRefForScenarios(0)    ' set unknown scenario
            Exit Sub
        End If
        ' Exactly one line is read per set in memory. A line whose key matches no set is skipped.
        For Index = 1 To mvarNumRawDataSets
            'Read sections for raw data sets
            Temp = NewLineInput(FileNum)
            Temp = Temp.Trim
            ' get the rest of the data from the file
            CharNum = 1
            Call GetStringData(Temp, CharNum, SepType, SetKey, HeadingCode, True)
            SetNum = GetDataSetIndex(SetKey)
            If SetNum > 0 Then
                CharNum = 1
                Call mvarRawDataSet(SetNum).ParseDataSetReferences(Temp, CharNum)
            End If
        Next Index
    End Sub
    ' will find the set with the given name and return the data set number 
    ' the same is true for the CreateRawData type routine, but if the set has already been created the
    ' number is returned, not a zero
    ' basically these routines do the same thing, the only difference is that the create routine will add
    ' a new set if it is not found
    Friend Function GetDataSetIndex(ByRef RefKey As String) As Integer
        If (EXE_Mode) Then On Error Resume Next

        Dim Index As Integer                ' Index for mvarRawData()

        For Index = 1 To mvarNumRawDataSets
            If (RefKey = mvarRawDataSet(Index).RefKey) Then
                GetDataSetIndex = Index
                Exit Function
            End If
        Next Index
        GetDataSetIndex = 0
    End Function

    ''' <summary>
    ''' Later sets move down one slot, so any index held above DataSetIndex now points one set
    ''' further on. For example, destroying set 1 of 3 moves sets 2 and 3 to 1 and 2, and the array
    ''' is resized to an upper bound of 2.
    ''' </summary>
    Friend Sub DestroyRawDataSet(ByRef DataSetIndex As Integer)
        If (EXE_Mode) Then On Error Resume Next

        Dim Index As Integer

        ' remove the set from the array
        For Index = DataSetIndex To mvarNumRawDataSets - 1
            mvarRawDataSet(Index) = mvarRawDataSet(Index + 1)
        Next Index
        ' lose the last one
        mvarRawDataSet(mvarNumRawDataSets) = Nothing
        mvarNumRawDataSets = mvarNumRawDataSets - 1
        ' At zero sets the array is left as it is. Its slot is already Nothing, and the count
        ' alone marks it empty.
        If mvarNumRawDataSets > 0 Then
            ReDim Preserve mvarRawDataSet(mvarNumRawDataSets)
        End If
    End Sub

    Friend Sub ClearAllRawDataSets()
        If (EXE_Mode) Then On Error Resume Next
        Dim Index As Integer

        ' The array keeps its size; CreateRawDataSet grows it again from the count.
        For Index = mvarNumRawDataSets To 1 Step -1
            mvarRawDataSet(Index) = Nothing
        Next Index
        mvarNumRawDataSets = 0
    End Sub

    ''' <summary>
    ''' Returns the new index, or 0 if RefKey already exists, not that set's index. With 2 sets, a
    ''' new key gets index 3.
    ''' </summary>
    Friend Function CreateRawDataSet(ByRef RefKey As String) As Integer
        If (EXE_Mode) Then On Error Resume Next

        Dim SetIndex As Integer

        ' check to see if the set has already been created.
        SetIndex = GetDataSetIndex(RefKey)
        If SetIndex > 0 Then
            CreateRawDataSet = 0
            Exit Function
        End If
        ' Create a new data set
        mvarNumRawDataSets = mvarNumRawDataSets + 1
        ReDim Preserve mvarRawDataSet(mvarNumRawDataSets)
        mvarRawDataSet(mvarNumRawDataSets) = New RawDataSet
        mvarRawDataSet(mvarNumRawDataSets).RefKey = RefKey
        CreateRawDataSet = mvarNumRawDataSets
    End Function

    ' gets the next available raw data reference key
    Friend Function GetNextRawDataRef() As String
        If (EXE_Mode) Then On Error Resume Next
        Dim RefKey As String
        Dim LoopCount As Integer
        Dim RefNotFound As Boolean
        Dim Index As Integer

        LoopCount = 0
        Do
            LoopCount = LoopCount + 1
            RefKey = "RDS" & ToSTR(LoopCount)
            RefNotFound = True
            For Index = 1 To mvarNumRawDataSets
                If mvarRawDataSet(Index).RefKey = RefKey Then
                    RefNotFound = False
                    Exit For
                End If
            Next Index

        Loop Until RefNotFound

        GetNextRawDataRef = RefKey
    End Function

    Friend Sub ClearAllReferences(ByRef ScenarioNum As Integer)
        If (EXE_Mode) Then On Error Resume Next
        Dim Index As Integer

        For Index = 1 To mvarNumRawDataSets
            mvarRawDataSet(Index).ClearAllReferences(ScenarioNum)
        Next Index
    End Sub

    Friend Sub ClearUnusedDataSets()
        If (EXE_Mode) Then On Error Resume Next

        Dim Index As Integer
        ' check through all data sets and if the number of referenced objects
        ' is zero then get rid of it.
        For Index = mvarNumRawDataSets To 1 Step -1
            If mvarRawDataSet(Index).NumRefObjects = 0 Then
                Call DestroyRawDataSet(Index)
            End If
        Next Index
    End Sub
End Class
