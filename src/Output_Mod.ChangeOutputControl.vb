' Brings the display units of the configured output columns into line with the preferred units, or
' in check mode only grades them. ChangeOutputControl first shows ApplyUnits_Form or skips it, and
' then, unless the form was cancelled, walks each category's 1-based DisplayOrder array. For each
' entry it looks up the parameter definition by ParamID in that category's parameter table. For
' parameters that use units it either rewrites OutputDisplayUnits from
' ParameterData.PreferredUnits or raises the shared CheckResult. The categories run in a fixed
' order over the shared OutputData, and pipe optimization is handled only when
' IsAutomatedSizingUsedAny is true. Option Compare Text makes every string comparison with = in
' this file ignore case.
Option Compare Text

Partial Module Output_Mod

#Region "   Output Data"

    ''' <summary>
    ''' Returns True unless the form is cancelled or an exception is caught. In check mode True only
    ''' means the walk finished; the outcome is in CheckResult, which is ByRef, so a caller must
    ''' pass a variable to see it. UnitSystemToCheck and CheckMetric are used only as arguments to
    ''' GetDefaultUnits, so they also steer the TryToKeepCurrentUnits test in apply mode.
    ''' TryToKeepCurrentUnits has no effect when CheckUnitsOnly is True.
    ''' </summary>
    Friend Function ChangeOutputControl(Optional ByVal ShowUnitConfirm As Boolean = True, Optional ByVal TryToKeepCurrentUnits As Boolean = False,
            Optional ByVal CheckUnitsOnly As Boolean = False, Optional ByVal UnitSystemToCheck As Integer = 0, Optional ByVal CheckMetric As Boolean = False,
            Optional ByRef CheckResult As Integer = 0) As Boolean
        'CheckResult will be set to 0 (no error), 1 (units not current) or 2 (units not there) depending on which Unit tests fail.
        ChangeOutputControl = True
        ' CheckResult is reset on entry, so nothing left in the caller's variable from an earlier
        ' call survives. After this it can only rise: a 1 is written only while the value is still
        ' 0, and a 2 is written unconditionally.
        CheckResult = 0
        ' A new form is built on each call and disposed at the end. In apply mode its unit list
        ' decides which unit types are rewritten, even when the dialog is never shown to the user.
        Dim ApplyUnitsForm As New ApplyUnits_Form
        ' p holds the ParamID of the current display-order entry and is reused by every category
        ' loop below. PD is reused by all of them except the slurry transient loop, which declares
        ' its own variable.
        Dim p As Integer
        Dim PD As OutputParameter
        ' This runs before the show-or-skip branch, so whatever it loads into the form is already
        ' in place on both the interactive path and the silent path.
        ApplyUnitsForm.LoadPreferredUnits
        ' When ShowUnitConfirm is False the user sees nothing, and the selections on the form are
        ' exactly what LoadPreferredUnits left there.
        If ShowUnitConfirm Then
            ' ShowDialog is modal, so the code below waits until the user closes the form; how it
            ' was closed is then judged by the cancel test.
            ApplyUnitsForm.ShowDialog
        Else
            ' Setting DialogResult to OK without showing the form stands in for the user accepting
            ' it, so the silent path passes the cancel test below in the same way an accepted
            ' dialog would.
            ApplyUnitsForm.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
        ' On cancel no category is visited. The function returns False and CheckResult stays 0, so
        ' a caller in check mode must test the return value before trusting a 0 result.
        If Not CommonControls.FormWasCancelled(ApplyUnitsForm) Then   'Unit change was not cancelled
            ' Any exception in any category stops the walk at that point. Entries and categories
            ' already processed keep the units written to them, because nothing is rolled back.
            Try
                'Need to update the DisplayOrder arrays to the current Parameter settings
                For i As Integer = 1 To OutputData.NumPipeParamsUsed
                    ' Display-order slots are read from index 1 up to the used count. With a count
                    ' of 0 the loop body never runs and the category is left untouched.
                    p = OutputData.DisplayOrderPipe(i).ParamID
                    ' A ParamID of 0 or less marks a slot with no parameter, and such a slot is
                    ' skipped in both modes.
                    If p > 0 Then
                        ' The ParamID indexes PipeOutputParams directly, so the ID must be a valid
                        ' index into that table.
                        PD = PipeOutputParams(p)
                        ' Parameters without units are never graded or rewritten, so they cannot
                        ' affect CheckResult.
                        If PD.UsesUnits Then
                            ' Check mode only reads OutputData and never writes to it, so it can
                            ' be run before deciding whether to apply changes.
                            If CheckUnitsOnly Then
                                ' An entry that shows the default for (UnitType,
                                ' UnitSystemToCheck, CheckMetric) passes. If it shows other units
                                ' that IsUnitsCurrentlyAvaiable accepts, the result becomes 1;
                                ' otherwise it becomes 2. Entries graded default, available,
                                ' unavailable, available, in that order, leave CheckResult at 0,
                                ' 1, 2, 2.
                                If OutputData.DisplayOrderPipe(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderPipe(i).OutputDisplayUnits) Then
                                    ' The guard keeps an earlier 2 from being lowered back to 1.
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    ' A 2 is written without a guard because it is the highest
                                    ' grade the checks produce.
                                    CheckResult = 2
                                End If
                            Else
                                ' In apply mode, only unit types for which
                                ' AFTListItemDataIsChecked returns True on the form's unit list
                                ' are changed. Entries of any other unit type keep their current
                                ' units.
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    ' With TryToKeepCurrentUnits the current units are kept unless
                                    ' they are the system default or are no longer available.
                                    ' Without it, every checked entry is overwritten.
                                    If TryToKeepCurrentUnits Then
                                        ' Take a default A, preferred units B, and entries showing
                                        ' A, C (which IsUnitsCurrentlyAvaiable accepts) and D
                                        ' (which it rejects). The results are B, C and B: only the
                                        ' default and the unusable units are replaced.
                                        If OutputData.DisplayOrderPipe(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderPipe(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderPipe(i).OutputDisplayUnits) Then
                                            ' Units that IsUnitsCurrentlyAvaiable rejects are
                                            ' replaced, so no entry is left showing units that are
                                            ' unavailable for its unit type.
                                            OutputData.DisplayOrderPipe(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        ' Without TryToKeepCurrentUnits, even units the user chose
                                        ' by hand are replaced by the preferred units for that
                                        ' type.
                                        OutputData.DisplayOrderPipe(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        ' PD is assigned again for every entry with a positive ID, so this reset
                        ' only clears the held definition between entries.
                        PD = Nothing
                    End If
                Next

                ' Pipe transient entries follow the same per-entry rules as the pipe loop, but
                ' they are resolved against PipeTransOutputParams and counted by
                ' NumPipeTransParamsUsed.
                For i As Integer = 1 To OutputData.NumPipeTransParamsUsed
                    p = OutputData.DisplayOrderPipeTrans(i).ParamID
                    If p > 0 Then
                        PD = PipeTransOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderPipeTrans(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderPipeTrans(i).OutputDisplayUnits) Then
                                    ' CheckResult is shared by every category, so a 1 found here
                                    ' cannot lower a 2 that an earlier category already set.
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderPipeTrans(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderPipeTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderPipeTrans(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderPipeTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderPipeTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next

                ' Pipe heat transfer entries are resolved against PipeHTOutputParams. Their grades
                ' add to the same CheckResult that the pipe categories have already raised.
                For i As Integer = 1 To OutputData.NumPipeHTParamsUsed
                    p = OutputData.DisplayOrderPipeHT(i).ParamID
                    If p > 0 Then
                        PD = PipeHTOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderPipeHT(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderPipeHT(i).OutputDisplayUnits) Then
                                    ' Because grading never lowers the result, the order in which
                                    ' categories are visited does not change the final
                                    ' CheckResult, only which entries are reached first.
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderPipeHT(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderPipeHT(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderPipeHT(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderPipeHT(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderPipeHT(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next

                ' Junction entries start the node-side categories. The rules are unchanged, but
                ' the IDs index JctOutputParams instead of a pipe table.
                For i As Integer = 1 To OutputData.NumJctParamsUsed
                    p = OutputData.DisplayOrderJct(i).ParamID
                    If p > 0 Then
                        PD = JctOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderJct(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderJct(i).OutputDisplayUnits) Then
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    ' Once any category reaches 2, the remaining loops can no
                                    ' longer change CheckResult, yet they still run to the end.
                                    CheckResult = 2
                                End If
                            Else
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderJct(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderJct(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderJct(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderJct(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderJct(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next

                ' Junction transient entries use DisplayOrderJctTrans, NumJctTransParamsUsed and
                ' JctTransOutputParams; these three must stay in step if any of them is resized or
                ' renamed.
                For i As Integer = 1 To OutputData.NumJctTransParamsUsed
                    p = OutputData.DisplayOrderJctTrans(i).ParamID
                    If p > 0 Then
                        PD = JctTransOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderJctTrans(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderJctTrans(i).OutputDisplayUnits) Then
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                ' The list lookup is repeated for every entry, so two entries with
                                ' the same unit type get the same checked answer within one call.
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderJctTrans(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderJctTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderJctTrans(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderJctTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderJctTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next

                ' Pump summary entries are counted by NumPumpSumParamsUsed and resolved against
                ' PumpSumOutputParams.
                For i As Integer = 1 To OutputData.NumPumpSumParamsUsed
                    p = OutputData.DisplayOrderPumpSum(i).ParamID
                    If p > 0 Then
                        PD = PumpSumOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderPumpSum(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderPumpSum(i).OutputDisplayUnits) Then
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderPumpSum(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderPumpSum(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderPumpSum(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderPumpSum(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderPumpSum(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next

                ' DisplayOrderPumpTrans is counted by NumPumpTransSumParamsUsed and resolved
                ' against PumpTransSumOutputParams. Here the array name and the count or table
                ' names differ, so all three must be matched by hand when this category changes.
                For i As Integer = 1 To OutputData.NumPumpTransSumParamsUsed
                    p = OutputData.DisplayOrderPumpTrans(i).ParamID
                    If p > 0 Then
                        PD = PumpTransSumOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderPumpTrans(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderPumpTrans(i).OutputDisplayUnits) Then
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderPumpTrans(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderPumpTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderPumpTrans(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderPumpTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderPumpTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next

                ' Valve summary entries pair DisplayOrderValveSum with ValveSumOutputParams under
                ' NumValveSumParamsUsed.
                For i As Integer = 1 To OutputData.NumValveSumParamsUsed
                    p = OutputData.DisplayOrderValveSum(i).ParamID
                    If p > 0 Then
                        PD = ValveSumOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderValveSum(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderValveSum(i).OutputDisplayUnits) Then
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderValveSum(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderValveSum(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderValveSum(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderValveSum(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderValveSum(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next

                ' Valve transient entries pair DisplayOrderValveTrans with
                ' NumValveTransSumParamsUsed and ValveTransSumOutputParams.
                For i As Integer = 1 To OutputData.NumValveTransSumParamsUsed
                    p = OutputData.DisplayOrderValveTrans(i).ParamID
                    If p > 0 Then
                        PD = ValveTransSumOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderValveTrans(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderValveTrans(i).OutputDisplayUnits) Then
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderValveTrans(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderValveTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderValveTrans(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderValveTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderValveTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next


                ' Heat exchanger summary entries pair DisplayOrderHexSum with HexSumOutputParams
                ' under NumHexSumParamsUsed.
                For i As Integer = 1 To OutputData.NumHexSumParamsUsed
                    p = OutputData.DisplayOrderHexSum(i).ParamID
                    If p > 0 Then
                        PD = HexSumOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderHexSum(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderHexSum(i).OutputDisplayUnits) Then
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderHexSum(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderHexSum(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderHexSum(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderHexSum(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderHexSum(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next

                ' Heat exchanger transient entries pair DisplayOrderHexTrans with
                ' NumHexTransSumParamsUsed and HexTransSumOutputParams.
                For i As Integer = 1 To OutputData.NumHexTransSumParamsUsed
                    p = OutputData.DisplayOrderHexTrans(i).ParamID
                    If p > 0 Then
                        PD = HexTransSumOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderHexTrans(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderHexTrans(i).OutputDisplayUnits) Then
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderHexTrans(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderHexTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderHexTrans(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderHexTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderHexTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next

                ' Tank summary entries pair DisplayOrderTankSum with TankSumOutputParams under
                ' NumTankSumParamsUsed.
                For i As Integer = 1 To OutputData.NumTankSumParamsUsed
                    p = OutputData.DisplayOrderTankSum(i).ParamID
                    If p > 0 Then
                        PD = TankSumOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderTankSum(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderTankSum(i).OutputDisplayUnits) Then
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderTankSum(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderTankSum(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderTankSum(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderTankSum(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderTankSum(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next

                ' Tank transient entries pair DisplayOrderTankTrans with NumTankTransSumParamsUsed
                ' and TankTransSumOutputParams.
                For i As Integer = 1 To OutputData.NumTankTransSumParamsUsed
                    p = OutputData.DisplayOrderTankTrans(i).ParamID
                    If p > 0 Then
                        PD = TankTransSumOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderTankTrans(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderTankTrans(i).OutputDisplayUnits) Then
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderTankTrans(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderTankTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderTankTrans(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderTankTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderTankTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next

                ' When IsAutomatedSizingUsedAny returns False, pipe optimization entries are
                ' neither graded nor rewritten, so in check mode their units can never raise
                ' CheckResult.
                If IsAutomatedSizingUsedAny() Then
                    For i As Integer = 1 To OutputData.NumPipeOptParamsUsed
                        p = OutputData.DisplayOrderPipeOpt(i).ParamID
                        If p > 0 Then
                            PD = PipeOptOutputParams(p)
                            If PD.UsesUnits Then
                                ' Here the checked-list test comes before the mode test. Unlike in
                                ' the other categories, an unchecked unit type is therefore
                                ' skipped in check mode as well as in apply mode.
                                If ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType) Then
                                    If CheckUnitsOnly Then
                                        If OutputData.DisplayOrderPipeOpt(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            '  shows the default for the system
                                        ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderPipeOpt(i).OutputDisplayUnits) Then
                                            ' This grading is reached only for unit types that are
                                            ' checked on the form, so whether the dialog is shown
                                            ' and what the user selects can change the check
                                            ' result for this category.
                                            If CheckResult = 0 Then CheckResult = 1
                                        Else
                                            CheckResult = 2
                                        End If
                                    Else
                                        If TryToKeepCurrentUnits Then
                                            If OutputData.DisplayOrderPipeOpt(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                                OutputData.DisplayOrderPipeOpt(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                            ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderPipeOpt(i).OutputDisplayUnits) Then
                                                OutputData.DisplayOrderPipeOpt(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                            End If
                                        Else
                                            OutputData.DisplayOrderPipeOpt(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    End If
                                End If
                            End If
                            PD = Nothing
                        End If
                    Next
                End If
                ' Cost report entries are processed whether or not automated sizing is in use.
                For i As Integer = 1 To OutputData.NumCostReportParamsUsed
                    p = OutputData.DisplayOrderCostReport(i).ParamID
                    If p > 0 Then
                        PD = CostReportOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderCostReport(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderCostReport(i).OutputDisplayUnits) Then
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderCostReport(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderCostReport(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderCostReport(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderCostReport(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderCostReport(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next
                ' Slurry entries pair DisplayOrderSlurry with SlurryOutputParams under
                ' NumSlurryParamsUsed.
                For i As Integer = 1 To OutputData.NumSlurryParamsUsed
                    p = OutputData.DisplayOrderSlurry(i).ParamID
                    If p > 0 Then
                        PD = SlurryOutputParams(p)
                        If PD.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderSlurry(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderSlurry(i).OutputDisplayUnits) Then
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(PD.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderSlurry(i).OutputDisplayUnits = GetDefaultUnits(PD.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderSlurry(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(PD.UnitType, OutputData.DisplayOrderSlurry(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderSlurry(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderSlurry(i).OutputDisplayUnits = ParameterData.PreferredUnits(PD.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        PD = Nothing
                    End If
                Next
                For i As Integer = 1 To OutputData.NumSlurryTransParamsUsed
                    p = OutputData.DisplayOrderSlurryTrans(i).ParamID
                    If p > 0 Then
                        ' P2 is declared inside the block, so this loop never touches PD; after
                        ' the pipe optimization and slurry loops, PD is left as they reset it.
                        Dim P2 As OutputParameter = SlurryTransOutputParams(p)
                        If P2.UsesUnits Then
                            If CheckUnitsOnly Then
                                If OutputData.DisplayOrderSlurryTrans(i).OutputDisplayUnits = GetDefaultUnits(P2.UnitType, UnitSystemToCheck, CheckMetric) Then
                                    '  shows the default for the system
                                ElseIf IsUnitsCurrentlyAvaiable(P2.UnitType, OutputData.DisplayOrderSlurryTrans(i).OutputDisplayUnits) Then
                                    If CheckResult = 0 Then CheckResult = 1
                                Else
                                    CheckResult = 2
                                End If
                            Else
                                ' Apply mode uses the same checked-list gate and
                                ' TryToKeepCurrentUnits rules as the earlier categories, only
                                ' through P2.
                                Dim DoesListItemExist As Boolean = ApplyUnitsForm.LST_Units.AFTListItemDataIsChecked(P2.UnitType)
                                If DoesListItemExist Then
                                    If TryToKeepCurrentUnits Then
                                        If OutputData.DisplayOrderSlurryTrans(i).OutputDisplayUnits = GetDefaultUnits(P2.UnitType, UnitSystemToCheck, CheckMetric) Then
                                            OutputData.DisplayOrderSlurryTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(P2.UnitType)
                                        ElseIf Not IsUnitsCurrentlyAvaiable(P2.UnitType, OutputData.DisplayOrderSlurryTrans(i).OutputDisplayUnits) Then
                                            OutputData.DisplayOrderSlurryTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(P2.UnitType)
                                        End If
                                    Else
                                        OutputData.DisplayOrderSlurryTrans(i).OutputDisplayUnits = ParameterData.PreferredUnits(P2.UnitType)
                                    End If
                                End If
                            End If
                        End If
                        ' P2 goes out of scope at the end of the block, so this reset only clears
                        ' it before the block ends.
                        P2 = Nothing
                    End If
                Next

                'make sure Time value will be displayed with same format as in Preferred Units Time
                OutputData.TimeFormat = ParameterData.PreferredUnits(24)
            Catch ex As Exception
                ' A caught exception also skips the TimeFormat update that follows the loops. The
                ' caller gets False, but any units already written, and any CheckResult already
                ' raised, stay as they are.
                ChangeOutputControl = False
            End Try
        Else
            ' This is the cancel path, where no output data and no check result was touched.
            ChangeOutputControl = False
        End If
        ' Dispose runs after the cancel, success and caught-exception paths alike, since it sits
        ' outside the Try.
        ApplyUnitsForm.Dispose()
    End Function


#End Region

End Module
