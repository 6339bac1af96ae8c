' Resolves one output row to either a model object index or a value read from a transient output
' file, for junctions, pump summaries and tank summaries, and adds two small junction and pipe
' lookups. In each routine, Index = -1 means the row comes from a multi-scenario output list, and
' any other value means OutputRow is itself the object index. With GetDataFromTransientFile set,
' the routine reads from a per-scenario transient file, the main TransOutFile, or the special flag
' value, and sets JctIndex to 0. Otherwise TransValue is zero and JctIndex names the object, or is
' -1 when a text-only output belongs to another scenario.
Option Strict Off
Option Explicit On
Imports DevExpress.Utils
Imports FathomViewer.Exceptions
Imports PropertyExtensions

Partial Module SolveMod


#Region "Get From Output File"

    Private Sub GetJctIndexOrValueFromOutFile _
    (ByRef Index As Integer, ByRef OutputRow As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, _
     ByRef GetDataFromTransientFile As Boolean, ByRef JctIndex As Integer, ByRef TransValue As Double)

        '-----------------------------------------------------
        'This routine gets the node data from a Gra Out file.
        '-----------------------------------------------------

        Dim TransFileIndex As Integer

        ' For a multi-scenario row, the junction index and the row's transient file slot both come
        ' from MSJctOutput; the scenario's entry in MSOutputTransFileIndex picks the file.
        If Index = -1 Then
            JctIndex = MSJctOutput(OutputRow)
            TransFileIndex = MSOutputTransFileIndex(MSJctOutput.MSOutScenIndex(OutputRow))
            ' The junction is remapped into the row's own transient file numbering only when all
            ' scenarios are shown and that scenario has a file; the lookup goes by the junction's
            ' Number. VB's And does not short-circuit, so all three conditions are evaluated.
            If TransFileIndex > 0 And GetDataFromTransientFile And ComponentData.OutputData.MultiScenDisplay = MultiScenarioDisplayEnum.AllScenarios Then 'Output is all scenarios
                JctIndex = GetTransFileIndexFromTag(TransFileIndex, TransObjTypeEnum.TransobjTypeJct, GlobalDeclarations.JctObj(JctIndex).Number, JctIndex)
            End If
            
        Else
            JctIndex = OutputRow
        End If

        ' A junction index of 0 or less means no object; control goes to the Else branch, which
        ' returns the special flag value.
        If JctIndex > 0 Then
            If GetDataFromTransientFile Then
                ' Direct rows use the current scenario's file, and each failed step falls back to
                ' the next. For example, if GetCurrentScenarioTransOutFileIndex returns 2 but file
                ' 2 is closed and TransOutFile is open, TransFileIndex becomes 0. The index is
                ' then remapped through file 0 and read from TransOutFile. If both files are
                ' closed, it becomes -1.
                If Index >= 0 Then
                    TransFileIndex = GetCurrentScenarioTransOutFileIndex()
                    If TransFileIndex > 0 Then
                        If MSOutputTransFile(TransFileIndex).FileIsOpen Then
                            JctIndex = GetTransFileIndexFromTag(TransFileIndex, TransObjTypeEnum.TransobjTypeJct, GlobalDeclarations.JctObj(JctIndex).Number, JctIndex)
                        Else
                            TransFileIndex = 0 'Open trans file
                        End If
                    End If
                    If TransFileIndex = 0 Then
                        If TransOutFile.FileIsOpen Then
                            JctIndex = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransobjTypeJct, GlobalDeclarations.JctObj(JctIndex).Number, JctIndex)
                        Else
                            TransFileIndex = -1
                        End If
                    End If
                End If

                ' For multi-scenario rows the slot from MSOutputTransFileIndex is used as-is, with
                ' no FileIsOpen check. A slot of 0 or less reads TransOutFile or yields the flag
                ' value.
                If TransFileIndex = 0 Then
                    TransValue = TransOutFile.GetSingleValue(TransObjTypeEnum.TransobjTypeJct, JctIndex, OutType, 0.0!, TimeStep, "None", True, 0L)
                ElseIf TransFileIndex > 0 Then
                    TransValue = MSOutputTransFile(TransFileIndex).GetSingleValue(TransObjTypeEnum.TransobjTypeJct, JctIndex, OutType, 0.0!, TimeStep, "None", True, 0L)
                Else
                    TransValue = GetSpecialOutputFlags(3, False)
                End If
                ' JctIndex is set to 0 whenever TransValue holds the result instead of an object
                ' to be read.
                JctIndex = 0
            Else
                TransValue = 0.0#
                If Index = -1 Then
                    ' Without transient data, the row maps to its object's index in the current
                    ' scenario. Direct rows keep OutputRow as the index.
                    JctIndex = MSJctOutput.CurrentScenarioObjIndex(OutputRow)
                    ' A text-only output cannot be taken from another scenario's objects, so rows
                    ' whose scenario is not the current one return -1.
                    If ComponentData.JctOutputParams(OutType).TextOnlyOutput Then
                        If MSJctOutput.ScenIndex(OutputRow) <> ComponentData.ScenarioMgr.CurrentNumber Then
                            JctIndex = -1
                        End If
                    End If
                End If
            End If
        Else
            TransValue = GetSpecialOutputFlags(3, False)
            JctIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Follows the junction routine's flow for pump summary rows, with two differences. The value
    ''' is read with PumpIndex, the pump's own index in the transient file, while JctIndex only
    ''' gates the work and is returned. There is also no all-scenarios remapping step.
    ''' </summary>
    Private Sub GetPumpSumJctIndexOrValueFromOutFile _
    (ByRef Index As Integer, ByRef OutputRow As Integer, ByRef RowPumpIndex() As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, _
     ByRef GetDataFromTransientFile As Boolean, ByRef JctIndex As Integer, ByRef TransValue As Double)

        '-----------------------------------------------------
        'This routine gets the node data from a Gra Out file.
        '-----------------------------------------------------

        Dim TransFileIndex As Integer
        Dim PumpIndex As Integer

        If Index = -1 Then
            JctIndex = MSPumpSumOutput(OutputRow)
            PumpIndex = MSPumpSumOutput.ObjTypeIndex(OutputRow)
            ' PumpIndex comes straight from the row's ObjTypeIndex and is used with the row's
            ' transient file slot unchanged.
            TransFileIndex = MSOutputTransFileIndex(MSPumpSumOutput.MSOutScenIndex(OutputRow))
        Else
            ' Direct rows take the junction from RowPumpIndex. PumpIndex stays 0 until a transient
            ' file lookup by the junction's Number sets it, with 0 passed as the lookup's last
            ' argument.
            JctIndex = RowPumpIndex(OutputRow)
        End If

        If JctIndex > 0 Then
            If GetDataFromTransientFile Then
                If Index >= 0 Then
                    TransFileIndex = GetCurrentScenarioTransOutFileIndex()
                    If TransFileIndex > 0 Then
                        If MSOutputTransFile(TransFileIndex).FileIsOpen Then
                            PumpIndex = GetTransFileIndexFromTag(TransFileIndex, TransObjTypeEnum.TransobjTypePump, (GlobalDeclarations.JctObj(JctIndex).Number), 0)
                        Else
                            TransFileIndex = 0 'Open trans file
                        End If
                    End If
                    If TransFileIndex = 0 Then
                        If TransOutFile.FileIsOpen Then
                            PumpIndex = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransobjTypePump, (GlobalDeclarations.JctObj(JctIndex).Number), 0)
                        Else
                            TransFileIndex = -1
                        End If
                    End If
                End If

                If TransFileIndex = 0 Then
                    TransValue = TransOutFile.GetSingleValue(TransObjTypeEnum.TransobjTypePump, PumpIndex, OutType, 0.0!, TimeStep, "None", True, 0L)
                ElseIf TransFileIndex > 0 Then
                    TransValue = MSOutputTransFile(TransFileIndex).GetSingleValue(TransObjTypeEnum.TransobjTypePump, PumpIndex, OutType, 0.0!, TimeStep, "None", True, 0L)
                Else
                    TransValue = GetSpecialOutputFlags(3, False)
                End If
                ' As in the junction routine, a JctIndex of 0 here marks TransValue as the result.
                JctIndex = 0

            Else
                TransValue = 0.0#
                If Index = -1 Then
                    JctIndex = MSPumpSumOutput.CurrentScenarioObjIndex(OutputRow)
                    ' A text-only pump summary output from a scenario other than the current one
                    ' returns -1.
                    If ComponentData.PumpSumOutputParams(OutType).TextOnlyOutput Then
                        If MSPumpSumOutput.ScenIndex(OutputRow) <> ComponentData.ScenarioMgr.CurrentNumber Then
                            JctIndex = -1
                        End If
                    End If
                End If
            End If
        Else
            TransValue = GetSpecialOutputFlags(3, False)
            JctIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the pump summary routine for tank summary rows. TankIndex, taken from ObjTypeIndex
    ''' or from a lookup in the transient file by the junction's Number, selects the value read.
    ''' </summary>
    Private Sub GetTankSumJctIndexOrValueFromOutFile _
    (ByRef Index As Integer, ByRef OutputRow As Integer, ByRef RowTankIndex() As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, _
     ByRef GetDataFromTransientFile As Boolean, ByRef JctIndex As Integer, ByRef TransValue As Double)

        '-----------------------------------------------------
        'This routine gets the node data from a Gra Out file.
        '-----------------------------------------------------

        Dim TransFileIndex As Integer
        Dim TankIndex As Integer

        If Index = -1 Then
            JctIndex = MSTankSumOutput(OutputRow)
            TankIndex = MSTankSumOutput.ObjTypeIndex(OutputRow)
            TransFileIndex = MSOutputTransFileIndex(MSTankSumOutput.MSOutScenIndex(OutputRow))
        Else
            ' Direct rows index RowTankIndex by OutputRow to get the junction.
            JctIndex = RowTankIndex(OutputRow)
        End If

        If JctIndex > 0 Then
            If GetDataFromTransientFile Then
                If Index >= 0 Then
                    TransFileIndex = GetCurrentScenarioTransOutFileIndex()
                    If TransFileIndex > 0 Then
                        If MSOutputTransFile(TransFileIndex).FileIsOpen Then
                            TankIndex = GetTransFileIndexFromTag(TransFileIndex, TransObjTypeEnum.TransobjTypeTank, (GlobalDeclarations.JctObj(JctIndex).Number), 0)
                        Else
                            TransFileIndex = 0 'Open trans file
                        End If
                    End If
                    If TransFileIndex = 0 Then
                        If TransOutFile.FileIsOpen Then
                            TankIndex = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransobjTypeTank, (GlobalDeclarations.JctObj(JctIndex).Number), 0)
                        Else
                            TransFileIndex = -1
                        End If
                    End If
                End If

                If TransFileIndex = 0 Then
                    TransValue = TransOutFile.GetSingleValue(TransObjTypeEnum.TransobjTypeTank, TankIndex, OutType, 0.0!, TimeStep, "None", True, 0L)
                ElseIf TransFileIndex > 0 Then
                    TransValue = MSOutputTransFile(TransFileIndex).GetSingleValue(TransObjTypeEnum.TransobjTypeTank, TankIndex, OutType, 0.0!, TimeStep, "None", True, 0L)
                Else
                    TransValue = GetSpecialOutputFlags(3, False)
                End If
                JctIndex = 0
            Else
                TransValue = 0.0#
                If Index = -1 Then
                    JctIndex = MSTankSumOutput.CurrentScenarioObjIndex(OutputRow)
                    ' A text-only tank summary output is suppressed with -1 when the row belongs
                    ' to another scenario.
                    If ComponentData.TankSumOutputParams(OutType).TextOnlyOutput Then
                        If MSTankSumOutput.ScenIndex(OutputRow) <> ComponentData.ScenarioMgr.CurrentNumber Then
                            JctIndex = -1
                        End If
                    End If
                End If
            End If
        Else
            TransValue = GetSpecialOutputFlags(3, False)
            JctIndex = 0
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Only valves, orifices, screens, check valves and relief valves can carry a restricted area.
    ''' Any other junction type, missing units or a non-positive area leaves the result at 0. The
    ''' area is scaled by the unit factor to square feet; for example, an area of 3 with a factor of
    ''' 0.5 gives 1.5.
    ''' </summary>
    Friend Function GetJctRestrictedArea(ByRef jct As Integer) As Double

        'This function returns the restricted area of the given junction

        Dim aValve As Valve
        Dim aOrifice As Orifice
        Dim aScreen As Screen_Cls
        Dim aCheckValve As CheckValve
        Dim aReliefValve As ReliefValve

        GetJctRestrictedArea = 0.0#
        ' Each case reads the same two properties from a different component object. The local
        ' reference is cleared afterward.
        Select Case GlobalDeclarations.JctObj(jct).JctType
            Case CComponent.eComponentType.CompTypeValve
                aValve = GlobalDeclarations.JctObj(jct).JValve
                With aValve
                    ' UnitsExist guards the conversion, so an area without units returns 0 rather
                    ' than an unscaled number.
                    If UnitsExist(.RestrictedAreaUnits) And (.RestrictedArea > 0.0#) Then
                        GetJctRestrictedArea = .RestrictedArea * Convert_To_Feet_Squared(.RestrictedAreaUnits)
                    End If
                End With
                aValve = Nothing
            Case CComponent.eComponentType.CompTypeOrifice
                aOrifice = GlobalDeclarations.JctObj(jct).JOrifice
                With aOrifice
                    If UnitsExist(.RestrictedAreaUnits) And (.RestrictedArea > 0.0#) Then
                        GetJctRestrictedArea = .RestrictedArea * Convert_To_Feet_Squared(.RestrictedAreaUnits)
                    End If
                End With
                aOrifice = Nothing
            Case CComponent.eComponentType.CompTypeScreen
                aScreen = GlobalDeclarations.JctObj(jct).JScreen
                With aScreen
                    If UnitsExist(.RestrictedAreaUnits) And (.RestrictedArea > 0.0#) Then
                        GetJctRestrictedArea = .RestrictedArea * Convert_To_Feet_Squared(.RestrictedAreaUnits)
                    End If
                End With
                aScreen = Nothing
            Case CComponent.eComponentType.CompTypeCheckValve
                aCheckValve = GlobalDeclarations.JctObj(jct).JCheckValve
                With aCheckValve
                    If UnitsExist(.RestrictedAreaUnits) And (.RestrictedArea > 0.0#) Then
                        GetJctRestrictedArea = .RestrictedArea * Convert_To_Feet_Squared(.RestrictedAreaUnits)
                    End If
                End With
                aCheckValve = Nothing
            Case CComponent.eComponentType.CompTypeReliefValve
                aReliefValve = GlobalDeclarations.JctObj(jct).JReliefValve
                With aReliefValve
                    If UnitsExist(.RestrictedAreaUnits) And (.RestrictedArea > 0.0#) Then
                        GetJctRestrictedArea = .RestrictedArea * Convert_To_Feet_Squared(.RestrictedAreaUnits)
                    End If
                End With
                aReliefValve = Nothing
        End Select

    End Function

    ''' <summary>
    ''' The leg number is read from the pipe object. When ErrorTrap is set, any error, such as a bad
    ''' PipeIndex, yields 0. When ErrorTrap is off, no handler is set and the error propagates to
    ''' the caller.
    ''' </summary>
    Friend Function GetPipeInLeg(ByRef PipeIndex As Integer) As Integer

        'This function returns the INP leg in which the pipe resides.

        If ErrorTrap Then On Error Resume Next
        ' Clearing Err first stops an error left from earlier code from making the check below
        ' discard a valid leg.
        Err.Clear()
        GetPipeInLeg = 0
        GetPipeInLeg = GlobalDeclarations.PipeObj(PipeIndex).PipeInWhichLeg
        If Err.Number <> 0 Then GetPipeInLeg = 0

    End Function

End Module
