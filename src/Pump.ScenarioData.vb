' Merges one pump junction's delimited field string for a scenario with the same record from its
' parent scenario, and returns the merged text. Both strings are read field by field in lockstep
' through the ByRef cursors IPos and ParentPos. Each pair of fields goes to CompareDataString,
' which appends the chosen value to the output and reports which side supplied it. The pump block
' after field 13 is either rebuilt from one side only when the pump counts differ, or merged pump
' by pump through PumpConfig.BuildConfigScenarioData when they match. Several field ranges are
' read or written only for some action types or data versions, so both cursors must move past
' exactly the fields each input holds.
Option Strict Off
Option Explicit On

Imports System.Math
Imports CodeBase.BaseClasses
Imports Northwoods.Go

Partial Friend Class Pump
#Region "Pump Editing"
    ''' <summary>
    ''' Returns the merged field text and leaves IPos and ParentPos just past the junction record in
    ''' each input string, so the caller can keep parsing from there. JctTypeDataSource is passed to
    ''' every comparison and may be set to datasourceScenario in the pump block. The version
    ''' arguments choose which field layout is expected in each input. CurrentBuildVer chooses the
    ''' layout PumpConfig.BuildData writes.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer,
                                                    ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0, Optional ByVal CurrentBuildVer As Integer = -1) As String
        ' In EXE_Mode, a runtime error moves on to the next statement instead of raising. A bad
        ' field therefore produces a partial or shifted result rather than an exception.
        If EXE_Mode Then On Error Resume Next
        ' The output accumulates here; every CompareDataString, BuildData and
        ' BuildRawDataScenarioData call appends to it in field order.
        Dim DataString As String = ""
        Dim ScenarioDataString As String
        Dim ParentDataString As String
        Dim ScenarioPos As Integer
        Dim ScenarioHasDataFlag As Integer
        Dim ParentHasDataFlag As Integer
        Dim ScenarioDataSource As datasourceEnum
        Dim OverWriteFlag As Integer
        Dim SPos As datasourceEnum
        Dim ScenarioStartPos As Integer
        Dim ScenarioNumEntries As Integer
        Dim sCount As Integer
        Dim ScenarioIPos As Integer
        Dim ParentIPos As Integer
        Dim i As Integer
        Dim SPump As PumpConfig
        Dim NumParentPumps As Integer
        Dim NumParentNodes As Integer
        Dim NumPumps As Integer
        ' Set from field 1 and then narrowed by the pump counts. When it stays True, the parent's
        ' pump records replace the scenario's in the mismatched-count branch.
        Dim ConfigFound As Boolean = False
        ' Forcing both versions to JctTypeVerNum makes every version-gated branch below treat
        ' base-scenario data as current-layout data on both sides.
        If ScenarioAppNum < 0 Then
            'Base Scenario data is being considered
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If
        If CurrentBuildVer < 0 Then
            'Default the build version to the current junction type version
            CurrentBuildVer = JctTypeVerNum
        End If

        ' Fields 1 to 13 are the general node fields; fields 12 and 13 carry pump counts that
        ' steer the pump block that follows.
        For i = 1 To 13
            'Gather General Node Data Here
            GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
            GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
            If i = 13 Then
                'The 13th item holds the number of pumps
                ScenarioStartPos = DataString.Length + 1
                ' Field 13 is the only field in this loop that can be compared with OverWriteFlag
                ' = 1, and only when the action is not an insert.
                If ActionType = ActionTypeEnum.atInsert Then
                    OverWriteFlag = 0
                Else
                    OverWriteFlag = 1
                End If
                ' When ScenarioHasDataFlag is nonzero, the pump count is taken from the parent's
                ' field 13; otherwise the scenario's own value is used. NumPumps may be negative,
                ' so later loops use its absolute value.
                If ScenarioHasDataFlag <> 0 Then
                    NumPumps = CInteger(ParentDataString, False)
                Else
                    NumPumps = CInteger(ScenarioDataString, False)
                End If
                ' The parent's field-13 count is always used as the number of parent pump records
                ' to read from ParentString.
                NumParentNodes = CInteger(ParentDataString, False)
            Else
                If i = 1 Then
                    ' ConfigFound needs the scenario flag to be exactly -1 and the parent's field
                    ' 1 to be "0" or a positive integer.
                    If ScenarioHasDataFlag = -1 And ParentDataString = "0" Then
                        ConfigFound = True
                    ElseIf ScenarioHasDataFlag = -1 And CInteger(ParentDataString, False) > 0 Then
                        ConfigFound = True
                    End If
                Else
                    ' At field 12, OverWriteFlag is left untouched; it still holds the 0 set at
                    ' field 11. Every other field below 13 resets it to 0.
                    If i = 12 Then
                        'This is the parents number of pumps
                        NumParentPumps = CInteger(ParentDataString, False)
                    Else
                        OverWriteFlag = 0
                    End If
                End If
            End If
            ' CompareDataString appends the chosen value and sets ScenarioDataSource to the side
            ' it came from. SetDataOrigin on the next line relies on that result.
            CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, OverWriteFlag)
            ' For intersections, the field index i is recorded as coming from this scenario. The
            ' loop bounds must therefore keep matching the field numbering.
            If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
        Next i
        'Gather Pump Data Here
        SPump = New PumpConfig
        ' Counts differ, for example scenario 2 and parent 3. Pump records cannot be paired one to
        ' one, so a whole block is taken from one side.
        If Not (Math.Abs(NumPumps) = NumParentNodes) Then
            'Pump Types do not match, build just a pump at a time;
            If ConfigFound Then
                'Keep the config only when the scenario has no pumps and the parent does, or the scenario count is negative
                If Not ((NumPumps = 0 And NumParentNodes > 0) Or NumPumps < 0) Then ConfigFound = False
            End If
            If ConfigFound Then
                'Remove the screens (zeros) from the end of the config string before adding the parent data
                ScenarioNumEntries = FindNthCharacterOccurrence(DataString, ",", -2)
                ' Example: if the comma is at index 9, the first 10 characters are kept and
                ' "NumParentPumps,NumParentNodes" is appended. A negative result or a parent count
                ' of 0 leaves the output unchanged.
                If ScenarioNumEntries >= 0 And NumParentNodes > 0 Then DataString = DataString.Substring(0, ScenarioNumEntries + 1) & ToSTR(NumParentPumps) & "," & ToSTR(NumParentNodes)
            End If
            ' The scenario pump records are always parsed, even when they are not written, so IPos
            ' ends past the scenario pump block.
            For i = 1 To Math.Abs(NumPumps)
                SPump.ParseData(ScenarioString, IPos, SepType, ScenarioDataVer, ScenarioHasDataFlag)
                If Not (ConfigFound) Then DataString &= SPump.BuildData(CurrentBuildVer)
            Next i
            ' The parent pump records are always parsed as well, so ParentPos ends past the parent
            ' pump block. Exactly one of the two loops writes records.
            For i = 1 To NumParentNodes
                SPump.ParseData(ParentString, ParentPos, SepType, ParentDataVer, ScenarioHasDataFlag)
                If ConfigFound Then DataString &= SPump.BuildData(CurrentBuildVer)
            Next i
            ' Any mismatch in pump counts marks the junction data as coming from the scenario.
            JctTypeDataSource = datasourceEnum.datasourceScenario
        Else
            'Build in the data from either the ScenarioString, ParentString or both
            'If this is an insert, just write the Parent data into the Scenario
            'We can assume that the Pump User Table insert will occur before the Scenario Build
            'for this situation where the Scenario has no pumps and the Parent does
            SPos = datasourceEnum.datasourceParent ' if this gets changed to datasourceScenario then we want to write the scenario data
            ' The cursors are saved before merging so the pump block can be re-read if
            ' BuildConfigScenarioData switches to scenario data partway through.
            ScenarioIPos = IPos
            ParentIPos = ParentPos
            For i = 1 To NumParentNodes
                ' Each call merges one pump record from both strings, advancing both cursors. It
                ' may change SPos to datasourceScenario, meaning the scenario's data must be
                ' written instead.
                DataString &= SPump.BuildConfigScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType,
                        SPos, ScenarioName, ScenarioAppNum, ScenarioDataVer, ParentAppNum, ParentDataVer)
                ' For new-ID and insert actions, merging stops at the first pump that must come
                ' from the scenario; the block is then rebuilt below.
                If SPos = datasourceEnum.datasourceScenario And (ActionType = ActionTypeEnum.atScenarioNewID Or ActionType = ActionTypeEnum.atInsert) Then Exit For
            Next i
            ' Rebuild: the output is cut back to the start of field 13, and the scenario's count
            ' and all its pump records are written. Example: with ScenarioStartPos 21, the first
            ' 21 characters are kept before the count is appended.
            If SPos = datasourceEnum.datasourceScenario And (ActionType = ActionTypeEnum.atScenarioNewID Or ActionType = ActionTypeEnum.atInsert) Then
                JctTypeDataSource = datasourceEnum.datasourceScenario
                ' put the number of pumps into the Scenario string
                DataString = DataString.Substring(0, ScenarioStartPos) & ToSTR(NumPumps)
                'Since SPos = datasourceEnum.datasourceScenario, We need to go back and collect remaining scenario Pump data
                IPos = ScenarioIPos
                ' This runs no times when NumPumps is zero.
                For i = 1 To Math.Abs(NumPumps)
                    'Write Scenario Pump Data into the Data String now.
                    SPump.ParseData(ScenarioString, IPos, SepType, ScenarioDataVer, ScenarioHasDataFlag)
                    ' Records are written in the CurrentBuildVer layout even though they are
                    ' parsed with ScenarioDataVer, so older scenario pump data is upgraded here.
                    DataString &= SPump.BuildData(CurrentBuildVer)
                Next i
                'Lastly, we need to collect all the Parent Pump Data.
                ' Now we will use the Parent Pos to parse without writing the data
                ParentPos = ParentIPos
                ' The parent block is re-read from its saved start only to place ParentPos after
                ' it. Without this, the early loop exit would leave ParentPos mid-block and
                ' misalign every later field.
                For i = 1 To NumParentNodes
                    'Just Parse over the data to prepare for other order independent data
                    SPump.ParseData(ParentString, ParentPos, SepType, ParentDataVer, ScenarioHasDataFlag)
                Next i
            End If
        End If
        ' The PumpConfig instance is shared by every pump parse and build above, each call reusing
        ' it, and is released once the pump block is done.
        SPump = Nothing
        ' Fields 15 to 18 follow the pump block, which takes field number 14. Field 18 is a
        ' counter for the variable-length block that follows.
        For i = 15 To 18
            'Gather Node Data Here
            GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
            GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
            If i = 18 Then
                ' Field 18 goes through SetCounterFieldInfo, which receives sCount, both cursors
                ' and OverWriteFlag. OverWriteFlag is not reset here, so any value
                ' SetCounterFieldInfo leaves in it reaches CompareDataString and the variable
                ' block.
                CommonStrings.SetCounterFieldInfo(ActionType, 3, sCount, IPos, ScenarioString, ScenarioPos, ParentPos, ParentString, SepType, ScenarioDataString, ParentDataString,
                                                  ScenarioHasDataFlag, OverWriteFlag, 0)
            Else
                OverWriteFlag = 0
            End If
            CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, OverWriteFlag)
            If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
        Next i
        ' Field 19 is a variable-length block whose size depends on sCount from field 18. This
        ' call must come straight after the counter, or the cursors would not line up with it.
        CompareVariableDataString(ActionType, 1, 1719, 3, DataString, sCount, IPos, ScenarioString, ScenarioPos, _
                                  ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, OverWriteFlag, False, -999)
        ' Fields 20 to 40 are plain pairs: each is read from both strings and compared with no
        ' overwrite.
        For i = 20 To 40
            GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
            GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
            CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
            If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
        Next i
        ' With atInsert, neither string is read for fields 41 to 45. Both inputs must therefore be
        ' laid out without them, or every later field would shift.
        If Not (ActionType = ActionTypeEnum.atInsert) Then
            For i = 41 To 44
                'Gather Node Data Here
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                If i = 44 Then
                    ' Field 44 is the counter for the variable block of field 45, handled the same
                    ' way as fields 18 and 19.
                    CommonStrings.SetCounterFieldInfo(ActionType, 1, sCount, IPos, ScenarioString, ScenarioPos, ParentPos, ParentString, SepType, ScenarioDataString, ParentDataString,
                                                      ScenarioHasDataFlag, OverWriteFlag, 0)
                Else
                    OverWriteFlag = 0
                End If
                CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, OverWriteFlag)
                If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next i
            ' Field 45 is a variable block sized by the field-44 counter, again using whatever
            ' OverWriteFlag holds after the counter.
            CompareVariableDataString(ActionType, 1, 1745, 1, DataString, sCount, IPos, ScenarioString, ScenarioPos,
                                      ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, OverWriteFlag, False, -999)
        End If
        For i = 46 To 50
            GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
            GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
            CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
            If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
        Next i
        If Not (ActionType = ActionTypeEnum.atInsert) Then
            ' Field 51 is read only for non-insert actions, like fields 41 to 45.
            For i = 51 To 51
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
                If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next i
            ' Fields 52 to 60 exist only in data of version 1 or lower. The loop runs when either
            ' side is that old.
            If ScenarioDataVer <= 1 Or ParentDataVer <= 1 Then
                For i = 52 To 60
                    'NodeSpacing added to Schematic Page and removed from the header section
                    If ScenarioDataVer <= 1 Then
                        GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                    Else
                        ' A side without these fields gets an empty value with flag 1, and its
                        ' cursor does not move.
                        ScenarioHasDataFlag = 1
                        ScenarioDataString = ""
                    End If
                    If ParentDataVer <= 1 Then
                        GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                    Else
                        ParentHasDataFlag = 1
                        ParentDataString = ""
                    End If
                    ' Fields 52 to 60 are written only when both sides carry them. With mixed
                    ' versions, the old side's values are read and then dropped.
                    If ScenarioDataVer <= 1 And ParentDataVer <= 1 Then
                        CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
                        If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
                    End If
                Next i
            End If
        End If
        For i = 61 To 61
            GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
            GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
            CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
            If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
        Next i
        If Not (ActionType = ActionTypeEnum.atInsert) Then
            For i = 62 To 63
                ' Fields 62 and 63 are raw-data blocks. ScenarioMgr.BuildRawDataScenarioData
                ' parses both strings, chooses a source and returns text ready to append.
                ScenarioDataString = ComponentData.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, ScenarioDataSource, JctTypeDataSource, ScenarioName)
                DataString &= ScenarioDataString
                If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next i
        End If
        ' Fields 64 to 89, like 62 and 63, are read only when the action is not an insert.
        If Not (ActionType = ActionTypeEnum.atInsert) Then
            For i = 64 To 65
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
                If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next i
        End If
        If Not (ActionType = ActionTypeEnum.atInsert) Then
            For i = 66 To 86
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
                If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next i
        End If
        If Not (ActionType = ActionTypeEnum.atInsert) Then
            For i = 87 To 88
                ' Fields 87 and 88 are raw-data blocks, merged the same way as 62 and 63.
                ScenarioDataString = ComponentData.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, ScenarioDataSource, JctTypeDataSource, ScenarioName)
                DataString &= ScenarioDataString
                If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next i
        End If
        If Not (ActionType = ActionTypeEnum.atInsert) Then
            For i = 89 To 89
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
                If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next i
        End If
        For i = 90 To 115
            GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
            GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
            ' For inserts, when UnitsExist rejects the parent's field 90, the scenario's value is
            ' used on both sides. The comparison then cannot choose parent units that fail the
            ' check.
            If i = 90 Then
                If ActionType = ActionTypeEnum.atInsert Then
                    If Not UnitsExist(ParentDataString) Then ParentDataString = ScenarioDataString
                End If
            End If
            CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
            If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
        Next i
        For i = 116 To 116
            ' Field 116 is a raw-data block processed for every action type.
            ScenarioDataString = ComponentData.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, ScenarioDataSource, JctTypeDataSource, ScenarioName)
            DataString &= ScenarioDataString
            If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
        Next i

        If Not (ActionType = ActionTypeEnum.atInsert) Then
            ' Non-insert actions read and compare all of fields 117 to 125.
            For i = 117 To 125
                'Loss Equations, Rain Freq, Oject Hyd, Stage Start Flow, Total Flw, Low Elev, High Elev, Yield, Hydrograph IDs;
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
                If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next i
        Else
            ' For inserts, fields 117 and 118 are skipped on any side whose version is below 13,
            ' and nothing is written for them. From version 13 on, those fields are assumed absent
            ' from insert data.
            If ScenarioDataVer < 13 Then
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
            End If
            If ParentDataVer < 13 Then
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
            End If
            ' Field 119 is the only field between 117 and 122 that an insert writes.
            For i = 119 To 119
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
                If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next i
            ' Fields 120 to 122 are skipped in the same way, on each side below version 13.
            If ScenarioDataVer < 13 Then
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
            End If
            If ParentDataVer < 13 Then
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
            End If
            ' Fields 123 to 125 are compared and written for inserts as well.
            For i = 123 To 125
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
                If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next i
        End If
        ' Fields 126 to 138 are compared for every action type.
        For i = 126 To 138
            'Snow Area, Snow Amount, Snow Melt Hydrograph, Eff Snowmelt Precip Hydrograph, T_Fus (deg f), Rainfall Dept, Runoff Hydrograph, Snow Exp Hydrograph, Soil Mois Hydrograph
            GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
            GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
            CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
            If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
        Next i
        ' Fields 139 to 146 appear only in data below version 11. They are written only when both
        ' sides have them.
        If ScenarioDataVer < 11 And ParentDataVer < 11 Then
            For i = 139 To 146
                'Obsolete Variables (Slope det by;Averageing Method), Est function, Watershed Boundary ID; Runoff N old # of entries
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
                If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next i
        Else
            ' When only one side is below version 11, its eight fields are read and discarded so
            ' its cursor stays aligned with the other side.
            If ScenarioDataVer < 11 Then
                For i = 139 To 146 'Not read/written past model def version 10
                    GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                Next i
            End If
            If ParentDataVer < 11 Then
                For i = 139 To 146 'Not read/written past model def version 10
                    GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                Next i
            End If
        End If
        For i = 147 To 157
            'Scenario Management ID's rain data, snow data, and snowmelt condition input location
            GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
            GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
            CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
            If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
        Next i
        ' Field 158 follows the same pattern as 117 to 125: compared for non-inserts, and skipped
        ' for inserts on sides below version 13.
        If Not (ActionType = ActionTypeEnum.atInsert) Then
            For i = 158 To 158
                'Run Off Hydrograph ID
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
                If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next i
        Else
            If ScenarioDataVer < 13 Then
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
            End If
            If ParentDataVer < 13 Then
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
            End If
        End If
        ' Fields 159 to 194 are compared for every action type.
        For i = 159 To 194
            'Total surcharged length, average annual intrc/oil loss, Pump Type ID
            GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
            GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
            CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
            If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
        Next i
        ' Fields 195 and 196 are the last fields of the record and are read only for non-insert
        ' actions.
        If Not (ActionType = ActionTypeEnum.atInsert) Then
            For i = 195 To 196
                'Add back hourly consumptive loss rate; Flow contribution from a surcharged pipe to structures before pipe outlet
                GetStringData(ScenarioString, IPos, SepType, ScenarioDataString, ScenarioHasDataFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentDataString, ParentHasDataFlag, True)
                CompareDataString(ActionType, DataString, ScenarioDataString, ParentDataString, ScenarioDataSource, JctTypeDataSource, ScenarioHasDataFlag, ParentHasDataFlag, 0)
                If ActionType = ActionTypeEnum.atIntersection And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next i
        End If
        ' Both ByRef cursors now point past this junction's record in their strings, ready for the
        ' caller to read the next one.
        Return DataString
    End Function
#End Region
End Class
