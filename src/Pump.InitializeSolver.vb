' Prepares a pump junction's solver inputs, reorders its impeller configurations, applies
' parameter changes and derives power and efficiency outputs. InitializeSolverVariables copies
' user data into the ...Solver fields. It converts units through the Convert_To_* factors and
' scales by density, parallel or series pump counts and slurry multipliers, and unless forced it
' leaves alone any group the parent junction already uses as a GSC variable. SortConfigsByImpeller
' rebuilds the PumpConfig list in RPM-then-diameter order and re-points CurrentConfig and the raw
' data references. ChangeJctSpecificParams checks that a parameter applies to the current pump
' before changing it, and GetPowerEffValueAt walks a chain from ideal power to overall efficiency
' and stops at the stage requested.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Friend Class Pump

    Public Sub InitializeSolverVariables(Optional ByRef ForceUpdate As Boolean = True)
        ' ***************************************************************
        '*** Retrieve demands or set variables to 0 prior to the solution
        ' ***************************************************************

        If LoadFlag Or ParentJctIndex <= 0 Then Exit Sub

        Dim DataExists As Boolean
        Dim Density As Single
        Dim WaterDensity As Single
        Dim SpeedFlag As Boolean
        Dim ImpellerFlag As Boolean
        Dim LoadingFlag As Boolean
        Dim PressureFlag As Boolean
        Dim ValvePressureFlag As Boolean
        Dim PowerFlag As Boolean
        Dim LocalJctIndex As Integer
        Dim LocalJct As JunctionCommon

        'Find solution parameters
        If ForceUpdate Then
            SpeedFlag = True
            ImpellerFlag = True
            LoadingFlag = True
            PressureFlag = True
            ValvePressureFlag = True
            PowerFlag = True
        Else
            LocalJct = JctObj(ParentJctIndex)
            With LocalJct
                ' PowerFlag is not assigned on this path, so it stays False and the Power pump
                ' case below updates PressureRiseSolver only when ForceUpdate is True.
                SpeedFlag = Not .IsGSCVariableTypeUsed(Enums.GSCVariableTypeEnum.gscRPM)
                ImpellerFlag = Not .IsGSCVariableTypeUsed(Enums.GSCVariableTypeEnum.gscImpellerSize)
                LoadingFlag = Not .IsGSCVariableTypeUsed(Enums.GSCVariableTypeEnum.gscLoading)
                PressureFlag = Not .IsGSCVariableTypeUsed(Enums.GSCVariableTypeEnum.gscPressure)
                ValvePressureFlag = Not .IsGSCVariableTypeUsed(Enums.GSCVariableTypeEnum.gscPressureHeadDifference)
            End With
            LocalJct = Nothing
        End If

        '*** Speed
        If SpeedFlag Then
            ' A negative Speed falls back to 1.0 (for example, Speed -1 gives SpeedSolver 1.0,
            ' while Speed 0.9 gives 0.9); zero passes through unchanged.
            If Speed >= 0 Then
                SpeedSolver = Speed
            Else
                SpeedSolver = 1.0#
            End If
        End If

        '*** Impeller Size
        If ImpellerFlag Then
            ' Defaults are ratio 1 and size -1, and -1 means no diameter is set. The slurry block
            ' below tests ImpellerSizeSolver > 0 to choose between an explicit size and a ratio,
            ' so these defaults decide which branch it takes.
            ImpellerRatioSolver = 1.0#
            ImpellerSizeSolver = -1.0#
            If PumpType = Enums.PumpTypeEnum.Speed Then
                If ImpellerVariationType = Enums.ImpellVarMethodEnum.ImpellerRatio Then
                    ImpellerRatioSolver = ImpellerRatio
                ElseIf ImpellerVariationType = Enums.ImpellVarMethodEnum.ImpellerDiameter And CurrentConfig >= 1 Then '2nd condition is for Discrete Configs
                    ImpellerSizeSolver = ImpellerSize * Convert_To_Feet(PumpConfig(CurrentConfig).ImpellerDiaUnits)
                End If
            End If
        End If

        '*** Slurry Derate
        If SlurryDerateMethod >= Enums.SlurryDerateMethodEnum.SlurryDerateHRWallingford Then
            SlurryDerateImpellerSizeSolver = -1.0#
            ' With link 0 the size comes from the active configuration in this order: the explicit
            ' ImpellerSizeSolver, then ratio times the configuration diameter, then the bare
            ' configuration diameter. For example, with ratio 0.9, diameter 12 and a feet factor
            ' of 1/12, the result is 0.9.
            If SlurryDerateImpellerLink = 0 Then
                If CurrentConfig >= 1 Then
                    If ImpellerSizeSolver > 0 Then
                        SlurryDerateImpellerSizeSolver = ImpellerSizeSolver
                    ElseIf ImpellerRatioSolver > 0 And UnitsExist(PumpConfig(CurrentConfig).ImpellerDiaUnits) Then
                        SlurryDerateImpellerSizeSolver = ImpellerRatioSolver * PumpConfig(CurrentConfig).ImpellerDia * Convert_To_Feet(PumpConfig(CurrentConfig).ImpellerDiaUnits)
                    ElseIf UnitsExist(PumpConfig(CurrentConfig).ImpellerDiaUnits) Then
                        SlurryDerateImpellerSizeSolver = PumpConfig(CurrentConfig).ImpellerDia * Convert_To_Feet(PumpConfig(CurrentConfig).ImpellerDiaUnits)
                    End If
                End If
            Else
                ' Otherwise the separately entered derate size is used, converted to feet, but
                ' only when its units exist; if not, the -1 marker stays.
                If UnitsExist(SlurryDerateImpellerSizeUnits) Then SlurryDerateImpellerSizeSolver = SlurryDerateImpellerSize * Convert_To_Feet(SlurryDerateImpellerSizeUnits)
            End If
        End If

        '*** Loading
        If LoadingFlag Then
            ' Flow and Mass pumps overwrite this zero below when LoadingFlag is set and their
            ' units exist.
            PumpFlowSolver = 0.0#
        End If

        '*** Pressure
        If PressureFlag Then PressureRiseSolver = 0.0#

        'Convert flow and pressure units and look for gradually varied conditions
        Select Case PumpType
            ' For a Speed pump only the controller target is prepared here, and only when the
            ' pressure-head-difference GSC variable is not in use or the update is forced.
            Case Enums.PumpTypeEnum.Speed
                If ValvePressureFlag Then
                    Select Case ControlType
                        Case Enums.PumpControlTypeEnum.NoControllerPump
                            ' With no controller the target is zero.
                            ControlValueSolver = 0.0#
                        Case Enums.PumpControlTypeEnum.Flow, Enums.PumpControlTypeEnum.Dieff_VS_Flow
                            ' The flow target is copied raw first. It is scaled by the slurry
                            ' multiplier only when the density is positive and ControlUnits exist;
                            ' otherwise the unscaled PumpControlFlow stays.
                            ControlValueSolver = PumpControlFlow
                            Density = GetDensity(0)
                            If Density > 0 And UnitsExist(ControlUnits) Then
                                If (ControlType = Enums.PumpControlTypeEnum.Flow) Then
                                    ' The last argument to GetSlurryFlowMultiplier is 0 for a
                                    ' plain Flow controller and 1 for Dieff_VS_Flow, the same 0/1
                                    ' split used below for Flow and Mass pumps.
                                    SlurryFlowMultiplier = GetSlurryFlowMultiplier(ParentJctIndex, JctObj(ParentJctIndex).PipeIndex(Enums.BALEndEnum.dsEnd), SlurryFlowType, 0)
                                ElseIf (ControlType = Enums.PumpControlTypeEnum.Dieff_VS_Flow) Then
                                    SlurryFlowMultiplier = GetSlurryFlowMultiplier(ParentJctIndex, JctObj(ParentJctIndex).PipeIndex(Enums.BALEndEnum.dsEnd), SlurryFlowType, 1)
                                End If
                                ControlValueSolver *= SlurryFlowMultiplier
                            End If
                        Case Enums.PumpControlTypeEnum.DS_Press, Enums.PumpControlTypeEnum.US_Press, Enums.PumpControlTypeEnum.DP_Press, Enums.PumpControlTypeEnum.DieffDS_Press
                            ' All pressure-type controllers share PumpControlPressure(0) with no
                            ' unit conversion here.
                            ControlValueSolver = PumpControlPressure(0)
                    End Select
                End If
            ' Flow pump: PumpFlowSolver = design value × CFS factor × density × parallel pumps ×
            ' slurry multiplier. For example, design 2 with factor 1, density 62.4 and 3 parallel
            ' pumps gives 374.4 before the multiplier; a non-positive density leaves the zero set
            ' above.
            Case Enums.PumpTypeEnum.Flow
                If LoadingFlag Then
                    Density = GetDensity(0)
                    If Density > 0 And UnitsExist(DesignFlowHeadUnits) Then
                        PumpFlowSolver = DesignFlowHead * Convert_To_CFS(DesignFlowHeadUnits) * Density * NumberParallelPumps
                        SlurryFlowMultiplier = GetSlurryFlowMultiplier(ParentJctIndex, JctObj(ParentJctIndex).PipeIndex(Enums.BALEndEnum.dsEnd), SlurryFlowType, 0)
                        PumpFlowSolver *= SlurryFlowMultiplier
                        DesignFlowHead = DesignFlowHead
                    End If
                End If
            ' Mass pump: no density is needed because Convert_To_lbm_s already yields mass flow;
            ' the slurry multiplier uses type 1.
            Case Enums.PumpTypeEnum.Mass
                If LoadingFlag Then
                    If UnitsExist(DesignFlowHeadUnits) Then
                        PumpFlowSolver = DesignFlowHead * Convert_To_lbm_s(DesignFlowHeadUnits, -1) * NumberParallelPumps
                        SlurryFlowMultiplier = GetSlurryFlowMultiplier(ParentJctIndex, JctObj(ParentJctIndex).PipeIndex(Enums.BALEndEnum.dsEnd), SlurryFlowType, 1)
                        PumpFlowSolver *= SlurryFlowMultiplier
                    End If
                End If
            ' Pressure pump: PressureRiseSolver = head × feet factor × GetHtoP × series pumps. For
            ' example, 100 ft with GetHtoP 0.5 and 2 in series gives 100; if GetHtoP is not
            ' positive, the zero from above stays.
            Case Enums.PumpTypeEnum.Pressure
                If PressureFlag Then
                    WaterDensity = GetHtoP()
                    If WaterDensity > 0 And UnitsExist(DesignFlowHeadUnits) Then PressureRiseSolver = DesignFlowHead * Convert_To_Feet(DesignFlowHeadUnits) * WaterDensity * NumberSeriesPumps
                End If
            ' Static pressure is converted with the psid factor only and needs no density.
            Case Enums.PumpTypeEnum.StaticPressure
                If PressureFlag Then
                    If UnitsExist(DesignFlowHeadUnits) Then PressureRiseSolver = DesignFlowHead * Convert_To_psid(DesignFlowHeadUnits) * NumberSeriesPumps
                End If
            ' A Power pump stores DesignFlowHead × series pumps with no unit conversion.
            Case Enums.PumpTypeEnum.Power
                If PowerFlag Then
                    PressureRiseSolver = DesignFlowHead * NumberSeriesPumps
                End If
        End Select

        'Pump As Turbine Flags
        If PumpCategory = Enums.PumpCategoryEnum.PumpAsTurbine Then
            ' Only sets the flag to True; a pump of any other category keeps whatever value it
            ' already had.
            PAT_CoupledToGenerator = True
        End If

        ' When units are missing, the PumpTooLow special output flag value is stored in place of a
        ' number, so readers of NominalNPSHFeet and NominalEfficiencyDecimal must handle that
        ' marker.
        If UnitsExist(NominalNPSHUnits) Then
            NominalNPSHFeet = NominalNPSH * Convert_To_Feet(NominalNPSHUnits)
        Else
            NominalNPSHFeet = GetSpecialOutputFlags(Enums.OutputValueOptionsEnum.PumpTooLow, False)
        End If

        If UnitsExist(NominalEfficiencyUnits) Then
            NominalEfficiencyDecimal = NominalEfficiency * Convert_To_Decimal(NominalEfficiencyUnits)
        Else
            NominalEfficiencyDecimal = GetSpecialOutputFlags(Enums.OutputValueOptionsEnum.PumpTooLow, False)
        End If

        ' The junction's transient model status is rewritten on each call that gets this far. Only
        ' a transient XTS analysis with a user-specified speed-versus-time model gets the
        ' user-defined-speed status; anything else resets it to none.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS AndAlso TransientModel = Enums.pumpTransientModelEnum.UserSpecifiedSpeedvsTime Then
            JctObj(ParentJctIndex).ModelStatus = Enums.TransientModelStatusEnum.transientmodelUserDefinedPumpSpeed
        Else
            JctObj(ParentJctIndex).ModelStatus = Enums.TransientModelStatusEnum.transientmodelNone
        End If

    End Sub

    ''' <summary>
    ''' Reorders the pump configurations by ascending RPM and, within equal RPM, descending impeller
    ''' diameter in feet, then rebuilds the configuration list and re-selects the previously active
    ''' configuration by its RPM and diameter.
    ''' </summary>
    Public Sub SortConfigsByImpeller()
        ' In EXE mode, errors are skipped line by line, so a failure partway through can leave the
        ' configuration list partly rebuilt.
        If EXE_Mode Then On Error Resume Next

        ' A single configuration, or none active, needs no sort; CurrentConfig 0 also leaves no
        ' key to re-find afterwards.
        If NumConfigs <= 1 Or CurrentConfig = 0 Then Exit Sub

        Dim Ndx As Integer
        Dim Index As Integer
        Dim SpeedRPM As Single
        Dim ImpellerDia As Single

        ' The count is captured before ClearConfigs so the rebuild loop has a fixed bound,
        ' whatever ClearConfigs and AddPumpConfig do to NumConfigs.
        Dim StartNumConfigs As Integer = NumConfigs
        'save the current RPM and Impeller Diameter from the Summary GV
        SpeedRPM = ToSTR(PumpConfig(CurrentConfig).RPM)
        ' The active configuration's RPM and diameter, taken through ToSTR and stored as Single,
        ' are the key used at the end to find where that configuration landed after the reorder.
        ImpellerDia = ToSTR(PumpConfig(CurrentConfig).ImpellerDia)

        ' Arrays are 1-based to match PumpConfig; element 0 is never used.
        Dim RPMArray(NumConfigs) As Single
        Dim ImpellerDiaArray(NumConfigs) As Single
        Dim SortList(NumConfigs) As Integer
        ' Besides collecting sort keys, this loop writes ImpellerDiaSolver into each stored
        ' configuration: feet when units exist, otherwise the raw diameter. That change persists
        ' on the configurations.
        For Ndx = 1 To NumConfigs
            'save RPM, Impeller Diameter, values
            SortList(Ndx) = Ndx
            RPMArray(Ndx) = PumpConfig(Ndx).RPM
            If UnitsExist(PumpConfig(Ndx).ImpellerDiaUnits) Then
                PumpConfig(Ndx).ImpellerDiaSolver = PumpConfig(Ndx).ImpellerDia * Convert_To_Feet(PumpConfig(Ndx).ImpellerDiaUnits)
            Else
                PumpConfig(Ndx).ImpellerDiaSolver = PumpConfig(Ndx).ImpellerDia
            End If
            ImpellerDiaArray(Ndx) = PumpConfig(Ndx).ImpellerDiaSolver

        Next

        'sort the RPM, ImpellerDia, and SortList array using Impeller Diameter
        SortSingleArrayWithIntegerDescending(ImpellerDiaArray, SortList, NumConfigs)

        'sort the SortList using the RPM data
        'use bubble sort, if greater than next data then swap
        Dim bSwapped As Boolean
        ' The bubble sort swaps only on a strictly greater RPM, so configurations with equal RPM
        ' keep the descending-diameter order from the first sort. For example, A(1800,10),
        ' B(1200,11), C(1800,12) sort by diameter to C,B,A; one swap gives B,C,A, and the next
        ' pass makes no swap.
        Do
            bSwapped = False
            For Ndx = 1 To NumConfigs - 1
                If PumpConfig(SortList(Ndx)).RPM > PumpConfig(SortList(Ndx + 1)).RPM Then
                    bSwapped = True
                    SwapIntegers(SortList(Ndx), SortList(Ndx + 1))
                    ' The diameter array is swapped in step so it stays aligned with SortList.
                    SwapSingle(ImpellerDiaArray(Ndx), ImpellerDiaArray(Ndx + 1))
                End If
            Next
        Loop Until bSwapped = False

        ' The temporary array holds the configurations in their new order while the live list is
        ' cleared.
        Dim TempConfigArray(NumConfigs) As PumpConfig
        For Ndx = 1 To NumConfigs
            TempConfigArray(Ndx) = PumpConfig(SortList(Ndx))
        Next

        ' The live list must be cleared before re-adding, or AddPumpConfig would append after the
        ' old entries.
        Call ClearConfigs()

        Dim RawDataFileName As String
        For Index = 1 To StartNumConfigs
            ' AddPumpConfig creates slot Index, and the sorted entry is then written straight into
            ' the backing array mvarPumpConfig.
            Call AddPumpConfig()
            mvarPumpConfig(Index) = TempConfigArray(Index)
            'Re-add raw data reference to datasetmanager
            If (Not EmptyString(TempConfigArray(Index).RawDataFileName)) And (JctObj(Abs(ParentJctIndex)).Number > 0) Then
                RawDataFileName = TempConfigArray(Index).RawDataFileName
                RawDataManager.AddRawDataReference(RawDataFileName, JctObj(Abs(ParentJctIndex)).Number, ScenarioMgr.CurrentNumber, 1)
            End If
        Next
        ' Releases the temporary references once the list is rebuilt.
        For Index = NumConfigs To 1 Step -1
            TempConfigArray(Index) = Nothing
        Next

        'reset the forms to match data
        'set the current config using RPM and Impeller Diameter
        Dim ConfIndex As Integer
        ' The first configuration whose diameter and RPM exactly equal the saved values becomes
        ' current. If none matches, CurrentConfig keeps its old number, which may now point to a
        ' different configuration after the reorder.
        For ConfIndex = 1 To NumConfigs
            With Me.PumpConfig(ConfIndex)
                If .ImpellerDia = ImpellerDia And .RPM = SpeedRPM Then
                    CurrentConfig = ConfIndex
                    Exit For
                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' Applies one change request to a pump-specific parameter. Most cases copy the current value
    ''' into Current or CurInt and let ChangeSingleValue or ChangeIntegerValue apply ChangeCode,
    ''' setting the return code by reference. The field is written only if that succeeded and the
    ''' range check passes. Inapplicable parameters return chngerrParamConflict or
    ''' chngerrParamValueInvalid, depending on the case.
    ''' </summary>
    Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String, Optional ByVal SetInfo As APISetInfo = Nothing) As ChangeObjErrorEnum

        ' In EXE mode, errors are skipped, so a failing helper call leaves the return code at
        ' whatever it held last.
        If EXE_Mode Then On Error Resume Next

        'default return error
        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone

        'this function can be called from Change command and SetValCell (for API)
        'call this function for file open

        'depending on the parameter, get parameter current value (single, int, color, string)
        'depending on the change code and parameter new value and current value
        'check to see if the new value is valid
        'if valid update the parameter with the new value
        'else return the error code

        'variables used for setting parameter values
        Dim Current As Single
        ' Integer working copy used by the integer-valued parameters (special condition, optimize
        ' level, number of heads).
        Dim CurInt As Integer

        'NOTE: Special Output Codes can not be used with Change Code add/sub/mult/div

        'select case for parameter
        Select Case PrameterID
            ' Only the incoming value is checked against 0, 1 and 2; ChangeCode is not applied and
            ' no field is changed.
            Case ChangeParamsEnum.prmPipeSpecialCond
                'int values: 0, 1, 2
                CurInt = NewIntParam

                If CurInt = 0 Or CurInt = 1 Or CurInt = 2 Then
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            ' An OptimizeFlag of -1 rejects the change outright. Otherwise the result after
            ' ChangeCode must be 0, 2 or 3; for example, adding 1 to 2 gives 3 and is accepted,
            ' while adding 1 to 3 gives 4 and is rejected.
            Case ChangeParamsEnum.prmPipeOptLevel
                'int values: 0, 2, 3
                If OptimizeFlag <> -1 Then
                    CurInt = OptimizeFlag
                    ChangeIntegerValue(ChangeCode, NewIntParam, CurInt, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        Select Case CurInt
                            Case 0, 2, 3
                                OptimizeFlag = CurInt
                            Case Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            ' Speed can be changed only on a Speed pump with no controller. The previous value is
            ' recorded on SetInfo before any change.
            Case ChangeParamsEnum.prmJctPumpSpeed
                'single value: >= 0.0 (all types)
                If PumpType = Enums.PumpTypeEnum.Speed And ControlType = Enums.PumpControlTypeEnum.NoControllerPump Then
                    If Not SetInfo Is Nothing Then SetInfo.ParamPreviousValue = Speed
                    Current = Speed
                    ' Set and Add arrive as percentages and are divided by 100 before use, so
                    ' setting 85 stores 0.85 and adding 5 to 0.85 gives 0.90; Multiply and Divide
                    ' codes use the value unscaled.
                    If ChangeCode = ChangeCodeEnum.chngSetEqualTo Or ChangeCode = ChangeCodeEnum.chngAddValue Then NewSingleParam = NewSingleParam / 100.0F
                    ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        ' A non-positive result is rejected and Speed keeps its old value.
                        If Current > 0 Then
                            Speed = Current
                            If Not SetInfo Is Nothing Then SetInfo.ParamInfo.Value = CStr(Speed)
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            ' Flow and Mass pumps share DesignFlowHead for the design flow, and the result must be
            ' positive.
            Case ChangeParamsEnum.prmJctPumpFlow
                'single value: >= 0.0 (flow, mass, volume)
                If PumpType = Enums.PumpTypeEnum.Flow Or PumpType = Enums.PumpTypeEnum.Mass Then
                    Current = DesignFlowHead
                    ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        If Current > 0 Then
                            DesignFlowHead = Current
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            ' Relies on NoControllerPump being ordered below every real controller type, so
            ' ControlType > NoControllerPump means any controller is set.
            Case ChangeParamsEnum.prmJctPumpControlPoint
                'single value: > 0.0
                'only for speed type pump, with controller not NONE
                If PumpType = Enums.PumpTypeEnum.Speed And ControlType > Enums.PumpControlTypeEnum.NoControllerPump Then
                    Current = ControlValue
                    ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        If Current > 0 Then
                            ControlValue = Current
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            ' Needs an integral check valve; here the result is stored without a sign check, and
            ' only a failure of ChangeSingleValue is reported as invalid.
            Case ChangeParamsEnum.prmJctPumpChkVlvDeltaHeadReopen
                'single value: > 0.0
                If IntegralCheckValve Then
                    Current = DeltaPressure
                    ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        DeltaPressure = Current
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' After the close velocity changes, ReverseFlowAllowed is recomputed from
            ' ConfigurationAllowsBackflow, since the two depend on each other.
            Case ChangeParamsEnum.prmJctPumpChkVlvVelToClose
                'single value: > 0.0
                If IntegralCheckValve Then
                    Current = CloseVelocity
                    ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        CloseVelocity = Current
                        ReverseFlowAllowed = If(ConfigurationAllowsBackflow(), 1, 0)
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' ImpellerData is held as 0..1 but edited in percent. For example, 0.9 becomes 90,
            ' adding 5 gives 95, and 0.95 is stored; a result of 0 or below is rejected.
            Case ChangeParamsEnum.prmJctPumpImpellerRatioPct
                'single value >= 0.0 and <= 1.0
                If ImpellerVariationType = Enums.ImpellVarMethodEnum.ImpellerRatio Then
                    Current = ImpellerData * 100.0F
                    ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        If Current > 0 Then
                            ImpellerData = Current / 100.0F 'ImpellerData Is 0..1
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' Applies only to a PD pump whose flow rate is set by heads operating; the result must
            ' lie between 1 and 10 inclusive.
            Case ChangeParamsEnum.prmJctPumpPDNumHeads
                'int value: >= 1 and <= 10
                If PumpCategory = Enums.PumpCategoryEnum.PDPump Then
                    If PD_FlowrateType = Enums.PD_FlowrateTypeEnum.NumberHeadsOperating Or PD_FlowrateType = Enums.PD_FlowrateTypeEnum.NumberHeadsOperatingAndRPM Then
                        CurInt = PD_NumHeads
                        ChangeIntegerValue(ChangeCode, NewIntParam, CurInt, ChangeJctSpecificParams)
                        If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                            If CurInt > 10 Or CurInt < 1 Then
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            Else
                                PD_NumHeads = CurInt
                            End If
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' Same applicability test as the head count; the PD speed must stay positive.
            Case ChangeParamsEnum.prmJctPumpPDOperatingSpeed
                'single value: >= 0.0 (PD_SpeedRPM)
                If PumpCategory = Enums.PumpCategoryEnum.PDPump Then
                    If PD_FlowrateType = Enums.PD_FlowrateTypeEnum.NumberHeadsOperating Or PD_FlowrateType = Enums.PD_FlowrateTypeEnum.NumberHeadsOperatingAndRPM Then
                        Current = PD_SpeedRPM
                        ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                        If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                            If Current > 0 Then
                                PD_SpeedRPM = Current
                            Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' Rated speed applies only to the standard pump category and must stay positive.
            Case ChangeParamsEnum.prmJctPumpSpeedRPM
                'single value: > 0.0
                'only for the standard pump category
                If PumpCategory = Enums.PumpCategoryEnum.StandardPump Then
                    Current = RatedPumpSpeedRPM
                    ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        If Current > 0 Then
                            RatedPumpSpeedRPM = Current
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' SubmergedPump is tested against -1, the Boolean True value, and the surface type
            ' must be Pressure; the new value is stored without a sign check.
            Case ChangeParamsEnum.prmJctPumpSubmergedSuctionPress
                'single value: >= 0.0
                If SubmergedPump = -1 And SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Pressure Then
                    Current = SubmergedPumpPressure
                    ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        SubmergedPumpPressure = Current
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' Applies to Flow and Mass pumps only; a non-positive result is rejected.
            Case ChangeParamsEnum.prmJctPumpNominalEff
                'single value: >= 0.0
                If PumpType = Enums.PumpTypeEnum.Flow Or PumpType = Enums.PumpTypeEnum.Mass Then
                    Current = NominalEfficiency
                    ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        If Current > 0 Then
                            NominalEfficiency = Current
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            ' Uses the same SubmergedPumpPressure field as the suction pressure case, but only for
            ' surface types other than Pressure, and here the value must stay positive.
            Case ChangeParamsEnum.prmJctPumpSurfacePressureHGL
                'single value: >= 0.0
                If SubmergedPump = -1 And SubmergedPumpSurfaceType <> SubmergedPumpSurfaceTypeEnum.Pressure Then
                    Current = SubmergedPumpPressure
                    ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        If Current > 0 Then
                            SubmergedPumpPressure = Current
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' Liquid depth applies only when the surface type is SurfaceConditions, and it must
            ' stay positive.
            Case ChangeParamsEnum.prmJctPumpLiquidDepth
                'single value: > 0.0
                If SubmergedPump = -1 And SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                    Current = SubmergedPumpDepth
                    ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        If Current > 0 Then
                            SubmergedPumpDepth = Current
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' Suction temperature additionally needs heat transfer to be modeled.
            Case ChangeParamsEnum.prmJctPumpSuctionTeperature
                'single value: > 0.0
                If SubmergedPump = -1 And SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions And IsHeatTransferModeled() Then
                    Current = SubmergedPumpTemperature
                    ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        If Current > 0 Then
                            SubmergedPumpTemperature = Current
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' Applies only when ThermalEffType is 1; the constant must stay positive.
            Case ChangeParamsEnum.prmJctPumpPolyConst
                'single value: > 0.0
                If ThermalEffType = 1 Then
                    Current = PolytropicConstant
                    ChangeSingleValue(ChangeCode, NewSingleParam, Current, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        If Current > 0 Then
                            PolytropicConstant = Current
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' Any parameter ID not handled above is reported as invalid rather than ignored.
            Case Else
                'unknow ID passed
                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrInvalidParamID

        End Select

    End Function

    'Function GetPowerEffValueAt = CalcLocation: integer that decides what value to return
    '   CalcLocation As pumpsumOutputEnum; as pumpsumIdealPower, pumpsumPumpEff, pumpsumShaftPower, pumpsumMotorEff, pumpsumMotorPower, pumpsumOverallPower, pumpsumOverallEff, pumpsumBEP, pumpsumProximity, pumpsumControlValue
    'PipeIndex = index in PipeObj
    'ViscDataExist = boolean flag to indicate if viscosity data exists
    'RunningSolver = boolean flag to indicate that pump power calculation should be based on solution or guess values
    '   CalcLocation = location to return a value for   pumpsumIdealPower, pumpsumPumpEff, pumpsumShaftPower, pumpsumMotorEff, pumpsumMotorPower, pumpsumOverallPower, pumpsumOverallEff
    '      if called with one of the above then variables are only known and calculated up to that location
    'AllowEfficiencyZeroAndBelow: after a solution has converged this flag will be sent as True.
    '   If this flag is false, and the efficiency is Zero or negative, then pumpSpecialTooLow is returned
    '
    'Subroutine that returns a pump power or pump efficiency value for Solution, Computation and Psuedo Variables
    'Calculates and used for solution and computation
    'Notes:
    'related VB6 code
    '   CheckJctGSCVariables
    '   GetPumpEfficiency
    'Related VB.Net Code:
    '   VFD_EffAt
    '   MotorEffAt
    '   Pump.CalcPumpIdealPower
    '   Pump.GetPumpEfficiency
    '   Pump.CalcVFDEfficiency
    '   Pump.CalcMotorEfficiency
    '   Pump.GetPowerEffValueAt
    '   Pump.GetPumpDP_AtFlow
    '   Pump.CalcPumpResultCode
    '   GetMaxEfficiency
    '   Common_Mod.GetSpecialOutputFlags
    '
    Public Function GetPowerEffValueAt(ByRef CalcLocation As pumpsumOutputEnum, ByRef PipeIndex As Integer, ByRef ViscDataExist As Boolean, ByRef RunningSolver As Boolean, Optional ByVal AllowEfficiencyOver100 As Boolean = False, Optional ByVal AllowEfficiencyZeroAndBelow As Boolean = False) As Double
        ' Each stage of the power chain feeds the next, and the function returns as soon as it
        ' reaches the CalcLocation asked for. A non-positive pump, motor or VFD efficiency is
        ' replaced by 1 for the later stages, so each power simply passes through that stage; only
        ' the pump efficiency honours AllowEfficiencyZeroAndBelow.
        If EXE_Mode Then On Error Resume Next

        Dim IdealPower As Double
        Dim PumpPower As Double
        Dim ShaftPower As Double
        Dim MotorPower As Double
        Dim DrivePower As Double
        Dim PipeFlow As Double
        Dim PumpEfficiency As Double
        Dim MotorEfficiency As Double
        Dim VFDEfficiency As Double
        Dim OverallEfficiency As Double
        Dim DeltaP As Single

        ' Flow is read from the solved output of the given pipe, so the result depends on a
        ' previous solution.
        PipeFlow = PipeObj(PipeIndex).OutputFlowPipe

        ' Ideal power is computed directly from the pump curve pressure rise only for positive
        ' flow on Speed, StaticPressure and Pressure pumps. Every other case, including zero or
        ' reverse flow, goes through CalcPumpIdealPower, which takes RunningSolver.
        If PipeFlow > 0 And (PumpType = Enums.PumpTypeEnum.Speed Or PumpType = Enums.PumpTypeEnum.StaticPressure Or PumpType = Enums.PumpTypeEnum.Pressure) Then

            'get the pump pressure rise
            With JctObj(ParentJctIndex).JPump
                ' A controlling flow-controlled pump passes True as the third PumpDP argument;
                ' dividing by GetHtoP expresses the rise as head before it is multiplied by the
                ' flow and the constant.
                If .IsControlFlowPump And .IsPumpControlling Then
                    DeltaP = CSng(PumpDP(ParentJctIndex, PipeFlow, True, False, -1, False, False, -1) / GetHtoP())
                Else
                    DeltaP = CSng(PumpDP(ParentJctIndex, PipeFlow, False, False, -1, False, False, -1) / GetHtoP())
                End If
            End With
            'pump power = (dp) * Q
            IdealPower = DeltaP * PipeFlow * 0.00128506746
        Else
            'If flow exists then IdealPower is from the solution itself, If there is no flow or no solution then an attempt is made to calculate next IdealPower value based on a guess value
            IdealPower = CalcPumpIdealPower(ParentJctIndex, RunningSolver)
        End If

        'basic special output, calculation is just the pump power
        If CalcLocation = pumpsumOutputEnum.pumpsumIdealPower Then
            GetPowerEffValueAt = IdealPower
            Exit Function
        End If

        'get efficiency
        PumpEfficiency = GetPumpEfficiency(CSng(PipeFlow), False)  ' pass in flow
        'basic special output, calculation is just the pump efficiency
        If CalcLocation = pumpsumOutputEnum.pumpsumPumpEff Then
            ' Unless zero and below are allowed, a non-positive pump efficiency requested as
            ' output is replaced by the PumpTooLow flag value.
            If PumpEfficiency <= 0 And Not AllowEfficiencyZeroAndBelow Then
                PumpEfficiency = GetSpecialOutputFlags(Enums.OutputValueOptionsEnum.PumpTooLow, False)
            End If
            GetPowerEffValueAt = PumpEfficiency
            Exit Function
        ElseIf PumpEfficiency <= 0 And Not AllowEfficiencyZeroAndBelow Then
            ' For later stages, a non-positive efficiency becomes 1, so shaft power equals ideal
            ' power. For example, ideal 10 with efficiency 0.8 gives shaft 12.5, while efficiency
            ' -0.1 gives shaft 10.
            PumpEfficiency = 1
        End If

        'calculate shaft power
        If PumpEfficiency = 0 Then
            ' Zero can only reach this test when AllowEfficiencyZeroAndBelow is True, and it
            ' yields the flag value instead of a division by zero; a negative allowed efficiency
            ' gives a negative shaft power.
            ShaftPower = GetSpecialOutputFlags(Enums.OutputValueOptionsEnum.PumpTooLow, False)
        ElseIf PumpEfficiency > 0 Or AllowEfficiencyZeroAndBelow Then
            ShaftPower = IdealPower / PumpEfficiency
        Else
            ShaftPower = GetSpecialOutputFlags(Enums.OutputValueOptionsEnum.PumpTooLow, False)
        End If
        'basic special output, calculation is just the pump shaft power
        If CalcLocation = pumpsumOutputEnum.pumpsumShaftPower Then
            GetPowerEffValueAt = ShaftPower
            Exit Function
        End If

        'calculate the motor efficiency (if the required curve exists)
        MotorEfficiency = CalcMotorEfficiency(ShaftPower)
        'basic special output, calculation is just the Motor Efficiency (if the required curve exists)
        If CalcLocation = pumpsumOutputEnum.pumpsumMotorEff Then
            ' Motor efficiency is returned as calculated, even when it is non-positive.
            GetPowerEffValueAt = MotorEfficiency
            Exit Function
        ElseIf MotorEfficiency <= 0 Then
            ' There is no allow flag for the motor, so any non-positive efficiency becomes 1 for
            ' the motor power.
            MotorEfficiency = 1
        End If

        'calculate the motor power
        If MotorEfficiency > 0 Then
            MotorPower = ShaftPower / MotorEfficiency
        Else
            MotorPower = GetSpecialOutputFlags(Enums.OutputValueOptionsEnum.PumpTooLow, False)
        End If
        'basic special output, calculation is just the motor power
        If CalcLocation = pumpsumOutputEnum.pumpsumMotorPower Then
            GetPowerEffValueAt = MotorPower
            Exit Function
        End If

        ' VFD efficiency is based on the motor power, just as motor efficiency was based on the
        ' shaft power.
        VFDEfficiency = CalcVFDEfficiency(MotorPower)
        'basic special output, calculation is the VFD Efficiency (if it exists)
        If CalcLocation = pumpsumOutputEnum.pumpsumVFDEff Then
            GetPowerEffValueAt = VFDEfficiency
            Exit Function
        ElseIf VFDEfficiency <= 0 Then
            ' A non-positive VFD efficiency becomes 1, so the drive power equals the motor power.
            VFDEfficiency = 1
        End If

        'calculate the drive power (if applicable)
        If VFDEfficiency > 0 Then
            DrivePower = MotorPower / VFDEfficiency
        Else
            DrivePower = GetSpecialOutputFlags(Enums.OutputValueOptionsEnum.PumpTooLow, False)
        End If
        'basic special output, calculation is just the drive power
        If CalcLocation = pumpsumOutputEnum.pumpsumOverallPower Then
            GetPowerEffValueAt = DrivePower
            Exit Function
        End If

        'calculate overall efficiency (pump efficiency * motor efficiency * drive efficiency)
        If PumpEfficiency > 0 And MotorEfficiency > 0 And VFDEfficiency > 0 Then
            ' Overall efficiency is the product of the three stage efficiencies, for example 0.8 ×
            ' 0.9 × 0.95 = 0.684. Any of them may already be the substituted 1.
            OverallEfficiency = PumpEfficiency * MotorEfficiency * VFDEfficiency
        Else
            OverallEfficiency = GetSpecialOutputFlags(Enums.OutputValueOptionsEnum.PumpTooLow, False)
        End If
        'basic special output, calculation is just the overall efficiency
        If CalcLocation = pumpsumOutputEnum.pumpsumOverallEff Then
            GetPowerEffValueAt = OverallEfficiency
            Exit Function
        End If

        'preset value to return (this should never occur, and an error value should be returned).
        GetPowerEffValueAt = GetSpecialOutputFlags(Enums.OutputValueOptionsEnum.PumpTooLow, False)

    End Function

    ''' <summary>
    ''' Adds one power and efficiency point to the motor efficiency data through AddXYData, which
    ''' takes the fixed extra arguments 1, -2 and False.
    ''' </summary>
    Sub AddMotorEff(ByRef Power As Single, ByRef Efficiency As Single)
        'add point to the rawdata
        If EXE_Mode Then On Error Resume Next

        Dim Result As Integer
        With mvarMotorEfficiency
            ' The integer returned by AddXYData is kept in Result, and nothing else is done with
            ' it.
            Result = .AddXYData(Power, Efficiency, 1, -2, False)
        End With
    End Sub

    ''' <summary>
    ''' Same as AddMotorEff, but the point goes into the VFD efficiency data.
    ''' </summary>
    Sub AddVFDEff(ByRef Power As Single, ByRef Efficiency As Single)
        'add point to the rawdata
        If EXE_Mode Then On Error Resume Next

        Dim Result As Integer
        With mvarVFDEfficiency
            ' As in AddMotorEff, the integer from AddXYData is kept in Result only.
            Result = .AddXYData(Power, Efficiency, 1, -2, False)
        End With
    End Sub

End Class
