' Turns solved pipe and junction state into display values and pump-station endpoints.
' GetPipeHTResultStrings reads thirteen heat-transfer fields for one pipe through
' GetPipeHTOutputVars, formats them with shared cutoffs, and adds any extra pipe parameters the
' caller asks for. GetOuterSurfaceTemp picks a node, then takes the temperature of the outermost
' qualifying layer of PipeWallHT. SetPumpStationClassObj checks a group and its pump junction,
' then calls FindCommonEndpointJct once per march direction to find the junctions that bound the
' station. All of these read the shared ComponentData, PipeObj, JctObj and WkspGroups tables, so
' they are only meaningful after a solution has filled them.
Option Strict Off
Option Explicit On
Imports System.Math
Imports DevExpress.Utils
Imports FathomViewer
Imports System.Windows.Forms
Imports EGIS.Projection
Imports Microsoft.VisualBasic

Partial Module SolveMod
    ''' <summary>
    ''' The caller must size InletText and OutletText to hold indices 0 to 5, and the 1-based
    ''' PipeParams, PipeParamUnits and PipeParamValue arrays to reach NumPipeParams. NumInsulations,
    ''' TAmb and LocalTemperatureUnits are outputs.
    ''' </summary>
    Friend Sub GetPipeHTResultStrings _
            (ByRef PipeIndex As Int32, ByRef NumInsulations As Int32, ByRef InletText() As String, ByRef OutletText() As String, ByRef TAmb As String, _
            ByRef LocalTemperatureUnits As String, ByVal NumPipeParams As Int32, ByVal PipeParams() As Int32, ByVal PipeParamUnits() As String, ByRef PipeParamValue() As Double)

        ' ArrayBuf holds output fields 2 to 7 in slots 1 to 6 (inlet) and fields 8 to 13 in slots
        ' 7 to 12 (outlet). Field 14 goes in slot 13 (ambient), so each end has six values.
        Const NumValueFields As Int32 = 6
        Dim I As Int32
        Dim SourceArray(MaxPipeIndex) As Double
        Dim ArrayBuf(13) As Double
        Dim MinCutoff, MaxCutoff As Double

        With ComponentData.ParameterData

            ' The temperature units start as PreferredUnits(7). The first pipe heat-transfer
            ' display column whose units exist then overrides them, so the text matches the table
            ' columns.
            LocalTemperatureUnits = .PreferredUnits(7)
            For I = 1 To ComponentData.OutputData.NumPipeHTParamsUsed
                If CommonStrings.UnitsExist(ComponentData.OutputData.DisplayOrderPipeHT(I).OutputDisplayUnits) Then
                    LocalTemperatureUnits = ComponentData.OutputData.DisplayOrderPipeHT(I).OutputDisplayUnits
                    Exit For
                End If
            Next I

            NumInsulations = 0

            ReDim SourceArray(MaxPipeIndex)
            ' Each call fills SourceArray, but only the entry for this pipe is kept.
            GetPipeHTOutputVars(SourceArray, 2, LocalTemperatureUnits, PipeIndex)
            ArrayBuf(1) = SourceArray(PipeIndex)
            GetPipeHTOutputVars(SourceArray, 3, LocalTemperatureUnits, PipeIndex)
            ArrayBuf(2) = SourceArray(PipeIndex)
            GetPipeHTOutputVars(SourceArray, 4, LocalTemperatureUnits, PipeIndex)
            ArrayBuf(3) = SourceArray(PipeIndex)
            GetPipeHTOutputVars(SourceArray, 5, LocalTemperatureUnits, PipeIndex)
            ArrayBuf(4) = SourceArray(PipeIndex)
            GetPipeHTOutputVars(SourceArray, 6, LocalTemperatureUnits, PipeIndex)
            ArrayBuf(5) = SourceArray(PipeIndex)
            GetPipeHTOutputVars(SourceArray, 7, LocalTemperatureUnits, PipeIndex)
            ArrayBuf(6) = SourceArray(PipeIndex)

            ' ReDim without Preserve zeroes SourceArray before the outlet batch, so no inlet value
            ' can carry over.
            ReDim SourceArray(MaxPipeIndex)
            GetPipeHTOutputVars(SourceArray, 8, LocalTemperatureUnits, PipeIndex)
            ArrayBuf(7) = SourceArray(PipeIndex)
            GetPipeHTOutputVars(SourceArray, 9, LocalTemperatureUnits, PipeIndex)
            ArrayBuf(8) = SourceArray(PipeIndex)
            GetPipeHTOutputVars(SourceArray, 10, LocalTemperatureUnits, PipeIndex)
            ArrayBuf(9) = SourceArray(PipeIndex)
            GetPipeHTOutputVars(SourceArray, 11, LocalTemperatureUnits, PipeIndex)
            ArrayBuf(10) = SourceArray(PipeIndex)
            GetPipeHTOutputVars(SourceArray, 12, LocalTemperatureUnits, PipeIndex)
            ArrayBuf(11) = SourceArray(PipeIndex)
            GetPipeHTOutputVars(SourceArray, 13, LocalTemperatureUnits, PipeIndex)
            ArrayBuf(12) = SourceArray(PipeIndex)
            GetPipeHTOutputVars(SourceArray, 14, LocalTemperatureUnits, PipeIndex)
            ArrayBuf(13) = SourceArray(PipeIndex)
            ' The cutoffs come from the absolute values of all 13 entries. Every inlet, outlet and
            ' ambient string is therefore formatted on the same scale.
            CommonNumbers.Find_MaxMin_AbsoluteValues_In_Array(ArrayBuf, 13, MinCutoff, MaxCutoff)

            For I = 1 To NumValueFields
                ' A value at or below GetSpecialOutputFlags(0, True) is treated as a flag and
                ' shown as its special text instead of a number.
                If ArrayBuf(I) > GetSpecialOutputFlags(0, True) Then
                    InletText(I - 1) = CommonNumbers.FormattedNumber(ArrayBuf(I), MinCutoff, MaxCutoff, ComponentData.OutputData.Digits)
                    ' NumInsulations ends as the highest valid insulation slot, not a count. For
                    ' example, if slots 4 and 6 pass and slot 5 is flagged, the result is 3.
                    If I = 4 Then NumInsulations = 1
                    If I = 5 Then NumInsulations = 2
                    If I = 6 Then NumInsulations = 3
                Else
                    InletText(I - 1) = GetSpecialOutputText(ArrayBuf(I))
                End If
            Next I

            ' Buffer slots 7 to 12 map to OutletText indices 0 to 5.
            For I = 7 To 7 + NumValueFields - 1
                If ArrayBuf(I) > GetSpecialOutputFlags(0, True) Then
                    OutletText(I - 7) = CommonNumbers.FormattedNumber(ArrayBuf(I), MinCutoff, MaxCutoff, ComponentData.OutputData.Digits)
                Else
                    OutletText(I - 7) = GetSpecialOutputText(ArrayBuf(I))
                End If
            Next I

            If ArrayBuf(13) > GetSpecialOutputFlags(0, True) Then
                TAmb = CommonNumbers.FormattedNumber(ArrayBuf(13), MinCutoff, MaxCutoff, ComponentData.OutputData.Digits)
            Else
                TAmb = GetSpecialOutputText(ArrayBuf(13))
            End If

            ReDim SourceArray(MaxPipeIndex)
            For I = 1 To NumPipeParams
                ' Each extra parameter is fetched in its own requested units. Only this pipe's
                ' entry is copied into the 1-based PipeParamValue.
                GetPipeOutputVars(SourceArray, PipeParams(I), PipeParamUnits(I), PipeIndex, False, True, -1, False, 3)
                PipeParamValue(I) = SourceArray(PipeIndex)
            Next I

        End With

    End Sub

    'Get the temperature at the outer surface of the insulation at the start, end, or a specific node
    Friend Function GetOuterSurfaceTemp(PipeIndex As Integer, Location As Integer, Optional SpecificNode As Long = -1) As Single
        ' Node choice: a non-negative SpecificNode is capped at NumSections (for example, 15 with
        ' 10 sections gives 10). Otherwise Location 2 selects the last node, and any other
        ' Location selects node 0.
        Dim ThisNode As Int32
        ' The value -1 marks "nothing found yet", so any layer temperature below zero is also
        ' passed over in favour of the next layer inward.
        Dim ReturnValue As Single = -1

        If SpecificNode >= 0 Then
            If SpecificNode <= PipeObj(PipeIndex).PipeWallHT.NumSections Then
                ThisNode = SpecificNode
            Else
                ThisNode = PipeObj(PipeIndex).PipeWallHT.NumSections
            End If
        ElseIf Location = 2 Then
            ThisNode = PipeObj(PipeIndex).PipeWallHT.NumSections
        Else
            ThisNode = 0
        End If
        ' Layers 5, 4 and 3 are tried from the outside in. A layer counts only if it is applied
        ' and its order is above the next lower layer's order. Layer 2 is the fallback.
        If PipeObj(PipeIndex).HTResistance(5).Applied And PipeObj(PipeIndex).HTResistanceOrder(5) > PipeObj(PipeIndex).HTResistanceOrder(4) Then
            ReturnValue = PipeObj(PipeIndex).PipeWallHT.Temp(5, ThisNode)
        End If
        If ReturnValue < 0 And PipeObj(PipeIndex).HTResistance(4).Applied And PipeObj(PipeIndex).HTResistanceOrder(4) > PipeObj(PipeIndex).HTResistanceOrder(3) Then
            ReturnValue = PipeObj(PipeIndex).PipeWallHT.Temp(4, ThisNode)
        End If
        If ReturnValue < 0 And PipeObj(PipeIndex).HTResistance(3).Applied And PipeObj(PipeIndex).HTResistanceOrder(3) > PipeObj(PipeIndex).HTResistanceOrder(2) Then
            ReturnValue = PipeObj(PipeIndex).PipeWallHT.Temp(3, ThisNode)
        End If
        If ReturnValue < 0 Then
            ReturnValue = PipeObj(PipeIndex).PipeWallHT.Temp(2, ThisNode)
        End If

        Return ReturnValue
    End Function

    ''' <summary>
    ''' This returns False for every junction index.
    ''' </summary>
    Private Function JctIsInertialCheckValve(JctIndex As Integer) As Boolean
        Return False

    End Function

    Private Sub ChecNFPAGroupFlows()
        Dim I, NumNegFlows, NumGroupPipes, PipeIndex, GroupIndex As Int32
        Dim PipeNums() As Int32
        NumNegFlows = 0
        ' An index of 0 means no general group has the NFPA group name, so nothing is checked.
        GroupIndex = ComponentData.WkspGroups.GetGroupNameIndex(ComponentData.OutputData.NFPAGroupName, Group_Cls.grouptypeEnum.grouptypeGeneral)
        If GroupIndex = 0 Then Exit Sub

        With ComponentData.WkspGroups(GroupIndex)
            NumGroupPipes = .NumPipes
            For I = 1 To NumGroupPipes
                PipeIndex = .PipeIndex(I)
                If PipeIndex > 0 Then
                    ' A negative OutputFlowPipe means the flow runs against the pipe's own
                    ' direction. ReDim Preserve grows the 1-based PipeNums by one for each such
                    ' pipe.
                    If PipeObj(PipeIndex).OutputFlowPipe < 0 Then
                        NumNegFlows += 1
                        ReDim Preserve PipeNums(NumNegFlows)
                        PipeNums(NumNegFlows) = PipeObj(PipeIndex).Number
                    End If
                End If
            Next I
        End With

        If NumNegFlows > 0 Then
            Dim s As New List(Of String)
            For I = 1 To NumNegFlows
                s.Add(PipeNums(I))
            Next

            ' A single message carries the numbers of all reversed pipes.
            MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeNegFlowInNFPAPath, s, -1, False)
        End If
    End Sub

    ''' <summary>
    ''' Requires every type-17 junction in the group to lead to the same inlet junction and the same
    ''' outlet junction. ErrorFlag 4 means no group or an outlet mismatch, 2 means subgroups, 1
    ''' means no pump junction, and 3 means an inlet mismatch.
    ''' </summary>
    Friend Sub SetCommonPumpStationStruct_DEAD(GroupIndex As Integer, ByRef PumpStationInfo As PumpStationClass, ByRef ErrorFlag As Integer)
        'checks alerts and sets struct parameters for selected pump station group
        Dim JctCount As Integer
        Dim GroupPtr As Group_Cls
        Dim JctPtr As JctClass
        Dim JctIndex, SourceJctIndexInlet, SourceJctIndexOutlet As Integer
        Dim SourceJctList As New List(Of Integer)
        Dim PumpJctList As New List(Of Integer)
        Dim InletJctList As New List(Of Integer)
        Dim OutletJctList As New List(Of Integer)

        ErrorFlag = 0
        If GroupIndex = 0 Then
            ErrorFlag = 4
            Exit Sub  'return if no indexes set up
        End If

        'Test for subgroups in pump station group
        If WkspGroups(GroupIndex).NumSubGroups > 0 Then
            ErrorFlag = 2
            Exit Sub  'return if subgroups defined
        End If

        ' march thru group, looking for junctions with pumps (type code =17)
        With WkspGroups(GroupIndex)
            ' SetObjectIndices is called before JctIndex is read, so the group's index lists are
            ' populated.
            .SetObjectIndices()
            JctCount = .NumJcts
            For I = 1 To JctCount
                JctIndex = .JctIndex(I)
                If JctIndex = 0 Then Continue For

                JctPtr = JctObj(JctIndex)
                If JctPtr.JctType = 17 Then
                    SourceJctList.Add(JctIndex)
                    PumpJctList.Add(I)
                End If
                ' JctDoneStatus is cleared for every junction in the group, not just the pumps.
                JctObj(JctIndex).JctDoneStatus = 0
            Next
            GroupPtr = Nothing

            Dim PipeCount As Integer, PipeIndex As Integer
            GroupPtr = WkspGroups(GroupIndex)
            PipeCount = GroupPtr.NumPipes
            For I = 1 To PipeCount
                PipeIndex = GroupPtr.PipeIndex(I)
                If PipeIndex = 0 Then Continue For

            Next
            GroupPtr = Nothing
        End With

        ' now for each junction with a pump, find the common junctions at the respective endpoints of the branch
        For Each JctIndex In SourceJctList
            FindCommonEndpointJct(GroupIndex, JctIndex, 1, SourceJctIndexInlet)
            InletJctList.Add(SourceJctIndexInlet)
        Next
        If InletJctList.Count = 0 Then
            ErrorFlag = 1
            Exit Sub  'return if no pump junction in group
        End If
        ' Every inlet found is compared with the first one, and any difference stops with
        ' ErrorFlag 3.
        SourceJctIndexInlet = InletJctList(0)
        For I = 1 To InletJctList.Count - 1
            If InletJctList(I) <> SourceJctIndexInlet Then
                ErrorFlag = 3
                Exit Sub
            End If
        Next
        For Each JctIndex In SourceJctList
            FindCommonEndpointJct(GroupIndex, JctIndex, 2, SourceJctIndexOutlet)
            OutletJctList.Add(SourceJctIndexOutlet)
        Next
        SourceJctIndexOutlet = OutletJctList(0)
        For I = 1 To OutletJctList.Count - 1
            If OutletJctList(I) <> SourceJctIndexOutlet Then
                ErrorFlag = 4
                Exit Sub
            End If
        Next
        With PumpStationInfo
            .GroupIndex = GroupIndex
            .InletJctIndex = SourceJctIndexInlet
            .OutletJctIndex = SourceJctIndexOutlet
        End With
    End Sub 'SetCommonPumpStationStruct_DEAD

    ''' <summary>
    ''' Unlike the group-wide version, this trusts the given pump junction and does not compare
    ''' several pumps. The endpoints it stores may be -2 if the pump is closed.
    ''' </summary>
    Friend Sub SetPumpStationClassObj(GroupIndex As Integer, PumpJctIndex As Integer, ByRef PumpStationInfo As PumpStationClass, ByRef ErrorFlag As Integer)
        'checks alerts and sets struct parameters for selected pump station group
        Dim PumpStationJctIndexInlet, PumpStationJctIndexOutlet As Integer

        ErrorFlag = 0
        ' Or evaluates both tests. Either index being 0 gives ErrorFlag 4.
        If GroupIndex = 0 Or PumpJctIndex = 0 Then
            ErrorFlag = 4
            Exit Sub  'return if no indexes set up
        End If

        'Test for subgroups in pump station group
        If WkspGroups(GroupIndex).NumSubGroups > 0 Then
            ErrorFlag = 2
            Exit Sub  'return if subgroups defined
        End If

        With WkspGroups(GroupIndex)
            .SetObjectIndices()
            ' Membership is tested by junction number, not array index. A pump outside the group
            ' gives ErrorFlag 1.
            If .IsJctInGroup(JctObj(PumpJctIndex).Number) = False Then
                ErrorFlag = 1
                Exit Sub
            End If
        End With

        ' Direction 1 gives the inlet endpoint and direction 2 the outlet, each found by a
        ' separate walk from the pump.
        FindCommonEndpointJct(GroupIndex, PumpJctIndex, 1, PumpStationJctIndexInlet)
        FindCommonEndpointJct(GroupIndex, PumpJctIndex, 2, PumpStationJctIndexOutlet)

        With PumpStationInfo
            .PumpJctIndex = PumpJctIndex
            .GroupIndex = GroupIndex
            .InletJctIndex = PumpStationJctIndexInlet
            .OutletJctIndex = PumpStationJctIndexOutlet
            ' NumFlowPoints is reset, so any flow points from an earlier station setup are
            ' dropped.
            .NumFlowPoints = 0
        End With

    End Sub 'SetPumpStationClassObj


    ''' <summary>
    ''' Walks junction to junction from StartJctIndex, following PipeIndex(MarchDirection) and then
    ''' JctIndexAtPipeEnd(MarchDirection). The result is the last junction reached inside the group,
    ''' or the first junction outside the group that an in-group pipe leads to.
    ''' </summary>
    Private Sub FindCommonEndpointJct(GroupIndex As Integer, StartJctIndex As Integer, MarchDirection As Integer, ByRef SourceJctIndex As Integer)
        ' handle bypass line, check for closures and get rid of 0 JctIndexes
        ' added negative flow option Aug 14, 2019

        Dim I, PipeIndex, JctIndex, LastJctIndex As Integer
        Dim JctList As New List(Of Integer)
        Dim EndOfPath As Boolean = False

        ' A closed start junction returns -2 without walking.
        If JctObj(StartJctIndex).JctClosedBy.Length > 0 Then
            SourceJctIndex = -2 'closed pump
            Exit Sub
        End If

        JctIndex = StartJctIndex
        Do Until EndOfPath
            LastJctIndex = JctIndex
            JctList.Add(JctIndex)
            ' On a two-pipe junction that is not a submerged pump, the pipe in the MarchDirection
            ' slot is tried first. If that pipe is closed, has zero flow or has the wrong sign,
            ' the other slot is taken without being rechecked.
            If JctObj(JctIndex).MaxNumPipes = 2 AndAlso IsSubmergedPump(JctIndex) = False Then  'looking for non pump stations at this point
                PipeIndex = JctObj(JctIndex).PipeIndex(MarchDirection)
                'Check for pipe closure, zero flow and proper forward or reverse flow
                If PipeIndex <> 0 AndAlso
                    (PipeObj(PipeIndex).PipeClosedBy.Length > 0 OrElse
                    PipeObj(PipeIndex).OutputFlowPipe = 0 OrElse
                    (JctObj(JctIndex).PipeIndexSigned(MarchDirection) > 0 And MarchDirection = 1) OrElse
                    (JctObj(JctIndex).PipeIndexSigned(MarchDirection) < 0 And MarchDirection = 2)) Then
                    If MarchDirection = 1 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(2)
                    Else
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                    End If
                End If

                If PipeIndex = 0 Then
                    EndOfPath = True
                Else  'check to see if this pipe is part of the group
                    If WkspGroups(GroupIndex).IsPipeInGroup(PipeObj(PipeIndex).Number) = False Then
                        EndOfPath = True
                    End If
                End If

            Else  'use the inting loop because open bypass line is a maxnumpipes=2
                ' On any other junction, the first pipe that is open, flowing, correctly signed
                ' and in the group is taken.
                For I = 1 To JctObj(JctIndex).NumberOfPipes
                    PipeIndex = JctObj(JctIndex).PipeIndex(I)
                    If PipeIndex = 0 Then Continue For

                    ' A positive signed index is rejected when marching in direction 1, and a
                    ' negative one when marching in direction 2.
                    If (PipeObj(PipeIndex).PipeClosedBy.Length > 0 OrElse
                        PipeObj(PipeIndex).OutputFlowPipe = 0 OrElse
                        (JctObj(JctIndex).PipeIndexSigned(I) > 0 And MarchDirection = 1) OrElse
                        (JctObj(JctIndex).PipeIndexSigned(I) < 0 And MarchDirection = 2)) Then
                        PipeIndex = 0
                        Continue For
                    ElseIf WkspGroups(GroupIndex).IsPipeInGroup(PipeObj(PipeIndex).Number) Then
                        Exit For
                    End If
                    ' A pipe that passes the flow tests but lies outside the group is cleared
                    ' here. If no later pipe qualifies, the loop ends with 0 and the path stops.
                    PipeIndex = 0
                Next
                If PipeIndex = 0 Then EndOfPath = True
            End If
            If EndOfPath = False Then
                JctIndex = PipeObj(PipeIndex).JctIndexAtPipeEnd(MarchDirection)
                If JctIndex = 0 Then
                    EndOfPath = True
                ElseIf JctList.Contains(JctIndex) Then
                    EndOfPath = True  'exit if loop exists!!!
                ElseIf WkspGroups(GroupIndex).IsJctInGroup(JctObj(JctIndex).Number) = False Then
                    ' Here the junction outside the group itself becomes the result, so the
                    ' endpoint lies just past the group boundary.
                    LastJctIndex = JctIndex
                    EndOfPath = True
                End If
            End If
        Loop
        ' If the very first step ends the path, the result is StartJctIndex.
        SourceJctIndex = LastJctIndex
    End Sub

    Private Sub CheckUnknowHeightJcts()
        Dim s As String = ""

    End Sub

End Module
