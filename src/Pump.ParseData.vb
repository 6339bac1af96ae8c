' Rebuilds every steady-state and transient setting of a pump from one delimited data string,
' reading fields strictly in order through the shared IPos cursor. The format grew over time, so
' DataStringVersion gates which field groups exist, and CustomJctDataOnly drops the model-specific
' fields that a custom junction string does not carry. Pump configurations, efficiency curves,
' transient data sets and four-quadrant data parse their own blocks from the same string and
' cursor, so the order of calls must match the order the writer used. After reading, legacy and
' inconsistent values are normalized. BEP, control settings and solver variables are then
' refreshed while LoadFlag is temporarily changed.
Partial Friend Class Pump
    ''' <summary>
    ''' Every field read passes the same ByRef IPos, so one skipped or extra read shifts every later
    ''' field. ErrFlag is handed to each read and is checked directly only for the version 0
    ''' component type. OrigFileAppNum and ConvertFromVer are accepted but not read in this body.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As GlobalDeclarations.appNumbers = GlobalDeclarations.appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0)

        'DESCRIPTION:
        'Determine all pump data from DataString according to the value of DataStringVersion

        On Error Resume Next

        Dim i As Integer
        Dim TempVal As String
        Dim TestNum As Double
        Dim tInt, tInt2, tInt3 As Integer
        Dim TempSingle As Single
        Dim bSave As Boolean

        ' The caller's LoadFlag is kept so it can be restored at the end, whatever value it had on
        ' entry.
        bSave = LoadFlag 'Store the current value of load flag
        LoadFlag = True

        'first, general data
        GetIntegerData(DataString, IPos, SepType, tInt, ErrFlag)
        PumpType = tInt
        ' This integer is read only to move the cursor past a field that the pump does not keep;
        ' tInt is overwritten by later reads.
        GetIntegerData(DataString, IPos, SepType, tInt, ErrFlag)
        GetSingleData(DataString, IPos, SepType, TempSingle, ErrFlag)
        DesignFlowHead = TempSingle
        GetStringData(DataString, IPos, SepType, TempVal, ErrFlag, True)
        DesignFlowHeadUnits = TempVal
        GetIntegerData(DataString, IPos, SepType, Stagnation, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, PressureType, ErrFlag)
        GetStringData(DataString, IPos, SepType, PressureUnits, ErrFlag, True)
        ' Applies only to strings of version 13 or below that were saved by app number 6, version
        ' 9. There, a pressure type above 1 with "Percent" units is remapped to type 8.
        If DataStringVersion <= 13 Then
            If Not String.IsNullOrEmpty(PrevAppVersion) And PressureType > 1 Then
                If GetAppNumber(PrevAppVersion) = 6 And GetAppVersion(PrevAppVersion) = 9 Then
                    If PressureUnits = "Percent" Then
                        PressureType = 8
                    End If
                End If
            End If
        End If
        GetIntegerData(DataString, IPos, SepType, FlowType, ErrFlag)
        GetStringData(DataString, IPos, SepType, FlowUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, PowerType, ErrFlag)
        GetStringData(DataString, IPos, SepType, PowerUnits, ErrFlag, True)

        ' Existing configurations are cleared first, so AddPumpConfig in the loop fills indices 1
        ' to tInt in order. A count of 0 leaves the pump with no configurations and CurrentConfig
        ' as read.
        ClearConfigs()
        GetIntegerData(DataString, IPos, SepType, CurrentConfig, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, tInt, ErrFlag)
        For i = 1 To tInt
            AddPumpConfig()
            ' Each configuration parses its own variable-length block from the shared string and
            ' cursor, so the seal drag fields that follow are read only after all configurations
            ' have been consumed.
            mvarPumpConfig(i).ParseData(DataString, IPos, SepType, DataStringVersion, ErrFlag)
        Next i
        GetSingleData(DataString, IPos, SepType, Speed, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, PumpState, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, CurrentSealDrag, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, NumSealDrags, ErrFlag)
        ' The arrays are resized only for a positive count and are used from index 1, so index 0
        ' stays empty. With a count of 0 the arrays keep their previous size and the loop below
        ' does not run.
        If NumSealDrags > 0 Then
            ReDim mvarSealDragName(NumSealDrags)
            ReDim mvarSealDrag(NumSealDrags)
            ReDim mvarSealDragUnits(NumSealDrags)
        End If
        For i = 1 To NumSealDrags
            GetStringData(DataString, IPos, SepType, TempVal, ErrFlag, True)
            mvarSealDragName(i) = AddFluidComma(TempVal, True)
            GetSingleData(DataString, IPos, SepType, mvarSealDrag(i), ErrFlag)
            GetStringData(DataString, IPos, SepType, mvarSealDragUnits(i), ErrFlag, True)
        Next i
        GetSingleData(DataString, IPos, SepType, ShaftSize, ErrFlag)
        GetStringData(DataString, IPos, SepType, ShaftSizeUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, MaxImpellerDia, ErrFlag)
        GetSingleData(DataString, IPos, SepType, MinImpellerDia, ErrFlag)
        GetStringData(DataString, IPos, SepType, MaxMinImpellerDiaUnits, ErrFlag, True)
        ' tInt2 holds an older control field that is read before ControlType. It is used only to
        ' remap control types for version 0 and 1 strings below.
        GetIntegerData(DataString, IPos, SepType, tInt, ErrFlag)
        tInt2 = tInt
        GetIntegerData(DataString, IPos, SepType, tInt, ErrFlag)
        ControlType = tInt
        GetSingleData(DataString, IPos, SepType, ControlValue, ErrFlag)
        GetStringData(DataString, IPos, SepType, ControlUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, tInt, ErrFlag)
        ControlIfExceeded = tInt
        ' A stored -1 (an older true value) is mapped to 1.
        If ControlIfExceeded = -1 Then
            ControlIfExceeded = 1 'SetPoint
        End If
        ' For version 1 or earlier, the old field in tInt2 and the stored ControlType combine into
        ' the current numbering. For example, tInt2 = 2 with ControlType 0 becomes 1, and tInt2 =
        ' 1 with ControlType 1 becomes 4. Any nonzero exceeded flag becomes 1, and tInt2 below 1
        ' turns control off.
        If DataStringVersion <= 1 Then
            If tInt2 >= 1 Then
                If tInt2 = 1 And ControlType = 0 Then
                    ControlType = 3
                ElseIf tInt2 = 1 And ControlType = 1 Then
                    ControlType = 4
                ElseIf tInt2 = 2 And ControlType = 0 Then
                    ControlType = 1
                ElseIf tInt2 = 2 And ControlType = 1 Then
                    ControlType = 2
                End If
                If ControlIfExceeded <> 0 Then
                    ControlIfExceeded = 1 'SetPoint
                End If
            Else
                ControlType = 0
            End If
        End If

        ' Control is switched off whenever its units are not recognized, whatever the version.
        If UnitsExist(ControlUnits) = False Then ControlType = 0

        GetIntegerData(DataString, IPos, SepType, RemoteJct, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, RemoteJctInOut, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, ViscosityCorrection, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, MaxEfficiencyType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, MaxEfficiencyFlow, ErrFlag)
        GetStringData(DataString, IPos, SepType, MaxEfficiencyFlowUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, ThermalEffType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, ThermalPercentage, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, tInt, ErrFlag)
        ' A negative reference density type is replaced with 2 before the cast, so the enum never
        ' gets a negative value from old data.
        If tInt < 0 Then tInt = 2
        RefDensityType = CType(tInt, GlobalDeclarations.refdensityEnum)
        GetSingleData(DataString, IPos, SepType, RefDensityUserValue, ErrFlag)
        GetStringData(DataString, IPos, SepType, RefDensityUserUnits, ErrFlag, True)
        ' These optimization, pump list, link and constraint fields exist only in full model
        ' strings. Custom junction strings go straight from the reference density fields to NPSH
        ' elevation.
        If CustomJctDataOnly = False Then
            GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
            If mvarOptimizeFlag < 0 Then mvarOptimizeFlag = 0 'In case using an old model file with old -1=true flags for optimization
            GetStringData(DataString, IPos, SepType, TempVal, ErrFlag, True)
            PumpListName = AddFluidComma(TempVal, True)
            GetIntegerData(DataString, IPos, SepType, LinkData, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, tInt3, ErrFlag)
            ' Each constraint name has its commas restored by AddFluidComma before AddConstraint
            ' stores it. A count of 0 adds none.
            For i = 1 To tInt3
                GetStringData(DataString, IPos, SepType, TempVal, ErrFlag, True)
                TempVal = AddFluidComma(TempVal, True)
                AddConstraint(TempVal)
            Next i
        End If
        GetSingleData(DataString, IPos, SepType, TempSingle, ErrFlag)
        NPSHRefElevation = TempSingle
        GetSingleData(DataString, IPos, SepType, TempSingle, ErrFlag)
        NominalEfficiency = TempSingle
        GetStringData(DataString, IPos, SepType, TempVal, ErrFlag, True)
        ' A units field that parses as a number is treated as having no unit. For example, "75"
        ' gives "None", while "Percent" is kept as stored.
        If Double.TryParse(TempVal, TestNum) Then
            NominalEfficiencyUnits = "None"
        Else
            NominalEfficiencyUnits = TempVal
        End If
        GetSingleData(DataString, IPos, SepType, NominalNPSH, ErrFlag)
        GetStringData(DataString, IPos, SepType, TempVal, ErrFlag, True)
        If Double.TryParse(TempVal, TestNum) Then
            NominalNPSHUnits = "None"
        Else
            NominalNPSHUnits = TempVal
        End If

        If CustomJctDataOnly = False Then
            GetStringData(DataString, IPos, SepType, TempVal, ErrFlag, True)
            JctCostDBDesc = AddFluidComma(TempVal, True)
            ' Version 0 and 1 full strings carry nine more cost-related fields. They are read into
            ' temporaries and discarded only to keep the cursor aligned.
            If DataStringVersion <= 1 Then
                GetSingleData(DataString, IPos, SepType, TempSingle, ErrFlag)
                GetStringData(DataString, IPos, SepType, TempVal, ErrFlag, True)
                GetSingleData(DataString, IPos, SepType, TempSingle, ErrFlag)
                GetSingleData(DataString, IPos, SepType, TempSingle, ErrFlag)
                GetSingleData(DataString, IPos, SepType, TempSingle, ErrFlag)
                GetStringData(DataString, IPos, SepType, TempVal, ErrFlag, True)
                GetStringData(DataString, IPos, SepType, TempVal, ErrFlag, True)
                GetStringData(DataString, IPos, SepType, TempVal, ErrFlag, True)
                GetStringData(DataString, IPos, SepType, TempVal, ErrFlag, True)
            End If
        End If

        GetIntegerData(DataString, IPos, SepType, ControlPressureStagnation, ErrFlag)

        ' Motor and VFD efficiency data are cleared before the optional parse. Strings that end
        ' before this point therefore load with both efficiency sets empty rather than keeping
        ' earlier data.
        ClearAllMotorAndVFDEffData(False)

        ' Both efficiency blocks are read only when characters remain past the cursor and the
        ' string is a full model string.
        If IPos < DataString.Length Then
            If CustomJctDataOnly = False Then
                mvarMotorEfficiency.ParseDataSetData(DataString, IPos, True)
                mvarVFDEfficiency.ParseDataSetData(DataString, IPos, True)
            End If
        End If

        ' Only version 0 full strings carry a component type, which is stored on the parent
        ' junction. With no parent (index 0) it is read and dropped. If ErrFlag is nonzero after
        ' the read, the parent gets -1 instead.
        If DataStringVersion = 0 Then
            If CustomJctDataOnly = False Then
                GetIntegerData(DataString, IPos, SepType, tInt, ErrFlag)
                If ParentJctIndex = 0 Then
                ElseIf ErrFlag = 0 Then
                    JctObj(ParentJctIndex).KbaseComponentType = tInt
                Else
                    JctObj(ParentJctIndex).KbaseComponentType = -1
                End If
                tInt = 0
            End If
        End If

        If CustomJctDataOnly = False Then
            ' tInt and TempSingle are preset so that, if a read leaves its variable untouched,
            ' NumPumps gets 0 and ImpellerData gets 1001.
            tInt = 0
            GetIntegerData(DataString, IPos, SepType, tInt, ErrFlag)
            NumPumps = tInt
            TempSingle = 1001
            GetSingleData(DataString, IPos, SepType, TempSingle, ErrFlag)
            ImpellerData = TempSingle

            GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)

            'Transient data
            tInt = TransientSpecialCondition
            GetIntegerData(DataString, IPos, SepType, tInt, ErrFlag)
            TransientSpecialCondition = tInt
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag)
            tInt = AbsoluteTime
            GetIntegerData(DataString, IPos, SepType, tInt, ErrFlag)
            AbsoluteTime = tInt
            ' There are two event slots, 0 and 1. Each has eight fields in this fixed order:
            ' parameter, operator, value, units, then the first and second location and object.
            For i = 0 To 1
                GetIntegerData(DataString, IPos, SepType, mvarEventParameter(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventOperator(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, mvarEventValue(i), ErrFlag)
                GetStringData(DataString, IPos, SepType, mvarEventValueUnits(i), ErrFlag, True)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstObject(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondObject(i), ErrFlag)
            Next i
            ' Each transient data set is cleared before its block is parsed, so points from a
            ' previous load cannot mix with the new ones. The set index is passed in tInt2.
            tInt2 = 0
            ClearAllTransientData(tInt2, False)
            mvarTransientData(0).ParseDataSetData(DataString, IPos, True)
            tInt2 = 1
            ClearAllTransientData(tInt2, False)
            mvarTransientData(1).ParseDataSetData(DataString, IPos, True)
        End If

        If CustomJctDataOnly = False Then GetBooleanData(DataString, IPos, SepType, IntegralCheckValve, ErrFlag)

        ' The units default to "None" in case the field is absent. A thermal efficiency type above
        ' 0 with unrecognized units is reset to type 0, value 0 and "Percent".
        ThermalPercentageUnits = "None"
        GetStringData(DataString, IPos, SepType, ThermalPercentageUnits, ErrFlag, True)
        If ThermalEffType > 0 And UnitsExist(ThermalPercentageUnits) = False Then
            ThermalEffType = 0
            ThermalPercentage = 0
            ThermalPercentageUnits = "Percent"
        End If

        ' Each later version appends its fields after the previous ones. These gates must stay in
        ' ascending order to match the string layout.
        If DataStringVersion >= 2 Then
            GetSingleData(DataString, IPos, SepType, RatedPumpSpeedRPM, ErrFlag)
        End If

        If DataStringVersion >= 3 Then
            GetIntegerData(DataString, IPos, SepType, SlurryFlowType, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, SlurryDerateMethod, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, SlurryDerateImpellerLink, ErrFlag)
            GetSingleData(DataString, IPos, SepType, SlurryDerateImpellerSize, ErrFlag)
            GetStringData(DataString, IPos, SepType, SlurryDerateImpellerSizeUnits, ErrFlag, True)
            GetSingleData(DataString, IPos, SepType, SlurryDeratePercentFines, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, SlurryEffDeratingType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, SlurryEffDeratingValue, ErrFlag)
        End If

        ' Strings of version 4 and later carry the submerged pump, periodic, transient model,
        ' inertia and four-quadrant fields. Earlier strings take the Else branch as steady-state
        ' pumps.
        If DataStringVersion >= 4 Then
            GetIntegerData(DataString, IPos, SepType, SubmergedPump, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, SubmergedPumpSurfaceType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, SubmergedPumpPressure, ErrFlag)
            GetStringData(DataString, IPos, SepType, SubmergedPumpPressureUnits, ErrFlag, True)

            'Transient data
            GetIntegerData(DataString, IPos, SepType, Periodic, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, ChoppedSine, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Frequency, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Amplitude, ErrFlag)
            GetStringData(DataString, IPos, SepType, AmplitudeUnits, ErrFlag, True)
            GetIntegerData(DataString, IPos, SepType, TransientModel, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Inertia, ErrFlag)
            GetStringData(DataString, IPos, SepType, InertiaUnits, ErrFlag, True)
            GetSingleData(DataString, IPos, SepType, RatedSpeed, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, tInt, ErrFlag)
            FourQuadSource = tInt


            GetIntegerData(DataString, IPos, SepType, tInt, ErrFlag)
            NumAngleIncr = tInt
            GetIntegerData(DataString, IPos, SepType, FourQuadDataAngleType, ErrFlag)
            ' Any angle type other than 0 or 1 falls back to 0.
            If FourQuadDataAngleType < 0 Or FourQuadDataAngleType > 1 Then
                FourQuadDataAngleType = 0
            End If
            ' Four-quadrant data is cleared and set to two Y groups before its block is parsed, so
            ' the parsed points fill a known empty layout.
            FourQuadData.ClearAllXYData()
            FourQuadData.ResetNumYGroups(2)
            FourQuadData.ParseDataSetData(DataString, IPos, True)
            If FourQuadSource > 0 Then
                tInt = FourQuadSource
                ' Setting -1 first makes the final assignment a change from the previous value,
                ' even when the source number is the same as before.
                FourQuadSource = -1
                FourQuadSource = tInt 'Force FourQuadData.Interpolate
            End If
            ' Custom strings older than version 13 still contain the close velocity fields. They
            ' are read to advance the cursor and then reset to 0 and "None". Custom strings of
            ' version 13 or later do not contain them.
            If CustomJctDataOnly = True Then
                If (DataStringVersion < 13) Then
                    GetSingleData(DataString, IPos, SepType, CloseVelocity, ErrFlag)
                    GetStringData(DataString, IPos, SepType, CloseVelocityUnits, ErrFlag, True)
                    CloseVelocity = 0
                    CloseVelocityUnits = "None"
                End If
            Else
                GetSingleData(DataString, IPos, SepType, CloseVelocity, ErrFlag)
                GetStringData(DataString, IPos, SepType, CloseVelocityUnits, ErrFlag, True)
            End If

            GetBooleanData(DataString, IPos, SepType, BackwardsRotationAllowed, ErrFlag)
            ' The delta pressure type and units default from the model's parameter settings before
            ' the optional read. For any type other than 0 or 1, DeltaPressure and its units keep
            ' their previous values.
            DeltaPressureType = ComponentData.ParameterData.PressureType
            If DeltaPressureType = 0 Then
                DeltaPressure = 0
                DeltaPressureUnits = ComponentData.ParameterData.PreferredUnits(0)
            ElseIf DeltaPressureType = 1 Then
                DeltaPressure = 0
                DeltaPressureUnits = ComponentData.ParameterData.PreferredUnits(11)
            End If
            If CustomJctDataOnly = True Then
                If (DataStringVersion < 13) Then
                    ' As with close velocity, older custom strings carry these three fields. They
                    ' are consumed and then replaced with the model defaults, a value of 0 and
                    ' "None".
                    GetIntegerData(DataString, IPos, SepType, DeltaPressureType, ErrFlag)
                    GetSingleData(DataString, IPos, SepType, DeltaPressure, ErrFlag)
                    GetStringData(DataString, IPos, SepType, DeltaPressureUnits, ErrFlag, True)
                    DeltaPressureType = ComponentData.ParameterData.PressureType
                    DeltaPressure = 0
                    DeltaPressureUnits = "None"
                End If
            Else
                GetIntegerData(DataString, IPos, SepType, DeltaPressureType, ErrFlag)
                GetSingleData(DataString, IPos, SepType, DeltaPressure, ErrFlag)
                GetStringData(DataString, IPos, SepType, DeltaPressureUnits, ErrFlag, True)
            End If

        Else   'Older model version must be a steady state model
            ' Pre-version-4 pumps are forced to transient model 1 and any transient settings are
            ' checked and cleared to match.
            TransientModel = 1
            CheckAndClearTransientModel()
        End If

        If DataStringVersion >= 5 Then
            GetSingleData(DataString, IPos, SepType, UserPumpCH, ErrFlag)
            GetSingleData(DataString, IPos, SepType, UserPumpCQ, ErrFlag)
            GetSingleData(DataString, IPos, SepType, UserPumpCE, ErrFlag)
        End If

        If DataStringVersion >= 6 Then
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_RatedSpeed, ErrFlag)
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_RatedHead, ErrFlag)
            GetStringData(DataString, IPos, SepType, InertiaEstimate_RatedHeadUnits, ErrFlag, True)
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_RatedFlow, ErrFlag)
            GetStringData(DataString, IPos, SepType, InertiaEstimate_RatedFlowUnits, ErrFlag, True)
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_RatedEff, ErrFlag)
            GetStringData(DataString, IPos, SepType, InertiaEstimate_RatedEffUnits, ErrFlag, True)
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_FluidDensity, ErrFlag)
            GetStringData(DataString, IPos, SepType, InertiaEstimate_FluidDensityUnits, ErrFlag, True)
            GetBooleanData(DataString, IPos, SepType, InertiaEstimate_UseSystemProperties, ErrFlag)
        End If

        If DataStringVersion >= 6 Then
            GetIntegerData(DataString, IPos, SepType, FourQuadRatedConditions, ErrFlag)
        End If

        If DataStringVersion >= 7 Then
            GetSingleData(DataString, IPos, SepType, SubmergedPumpTemperature, ErrFlag)
            GetStringData(DataString, IPos, SepType, SubmergedPumpTemperatureUnits, ErrFlag, True)
        End If

        'This section moved to new new input data >9
        If DataStringVersion = 9 Or DataStringVersion = 10 Then
            Dim tPORSourceType As Integer
            Dim tPORUpper As Single
            Dim tPORLower As Single
            Dim tAORLowFlowFullSpeed As Single
            Dim tAORLowFlowMinSpeed As Single
            Dim tAORHighFlowFullSpeed As Single
            Dim tAORHighFlowMinSpeed As Single
            Dim tAORFlowUnits As String
            Dim j As Integer

            GetIntegerData(DataString, IPos, SepType, tPORSourceType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, tPORUpper, ErrFlag)
            GetSingleData(DataString, IPos, SepType, tPORLower, ErrFlag)
            GetSingleData(DataString, IPos, SepType, tAORLowFlowFullSpeed, ErrFlag)
            GetSingleData(DataString, IPos, SepType, tAORLowFlowMinSpeed, ErrFlag)
            GetSingleData(DataString, IPos, SepType, tAORHighFlowFullSpeed, ErrFlag)
            GetSingleData(DataString, IPos, SepType, tAORHighFlowMinSpeed, ErrFlag)
            GetStringData(DataString, IPos, SepType, tAORFlowUnits, ErrFlag, True)

            For j = 1 To mvarNumConfigs
                With mvarPumpConfig(j)
                    .PORSourceType = tPORSourceType
                    .PORUpper = tPORUpper
                    .PORLower = tPORLower
                    .AORLowFlowFullSpeed = tAORLowFlowFullSpeed
                    .AORLowFlowMinSpeed = tAORLowFlowMinSpeed
                    .AORHighFlowFullSpeed = tAORHighFlowFullSpeed
                    .AORHighFlowMinSpeed = tAORHighFlowMinSpeed
                    .AORFlowUnits = tAORFlowUnits
                End With
            Next j
        End If

        If DataStringVersion >= 9 Then
            GetSingleData(DataString, IPos, SepType, MinPumpSpeed, ErrFlag)
            GetStringData(DataString, IPos, SepType, PipingGroup, ErrFlag, True)
        End If

        If DataStringVersion >= 10 Then
            GetIntegerData(DataString, IPos, SepType, PumpCategory, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, UpstreamJctForTakeoffCalcs, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, DownstreamJctForTakeoffCalcs, ErrFlag)
            GetBooleanData(DataString, IPos, SepType, CalcPDAccHead, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, PDAccHead_PumpType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PDAccHead_C, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, PDAccHead_FluidType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PDAccHead_K, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PDAccHead_SpeedRPM, ErrFlag)
        End If

        ' ReverseFlowAllowed follows the same rule as close velocity: older custom strings carry
        ' it and it is zeroed, while newer custom strings omit it.
        If DataStringVersion >= 12 Then
            If CustomJctDataOnly = True Then
                If (DataStringVersion < 13) Then
                    GetIntegerData(DataString, IPos, SepType, ReverseFlowAllowed, ErrFlag)
                    If CustomJctDataOnly = True Then ReverseFlowAllowed = 0
                End If
            Else
                GetIntegerData(DataString, IPos, SepType, ReverseFlowAllowed, ErrFlag)
            End If

            GetIntegerData(DataString, IPos, SepType, RotationalInertiaType, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, PD_FlowrateType, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, PD_NumHeads, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PD_SpeedRPM, ErrFlag)
            GetBooleanData(DataString, IPos, SepType, PAT_CurveKnown, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PAT_MinFlowrate, ErrFlag)
            GetStringData(DataString, IPos, SepType, PAT_MinFlowrateUnits, ErrFlag, True)
            GetSingleData(DataString, IPos, SepType, PAT_TurbineSpeed, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PAT_PumpSpeed, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, InertiaEstimate_FlowType, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, InertiaEstimate_PressType, ErrFlag)
            GetBooleanData(DataString, IPos, SepType, InertiaEstimate_isCustom, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, InertiaEstimate_NumStages, ErrFlag)
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_ImpellerMax, ErrFlag)
            GetSingleData(DataString, IPos, SepType, InertiaEstimate_ImpellerActual, ErrFlag)
            GetStringData(DataString, IPos, SepType, InertiaEstimate_ImpellerUnits, ErrFlag, True)
            GetIntegerData(DataString, IPos, SepType, FourQuadEntry_TransformType, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, FourQuadEntry_TransformFlowType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, FourQuadEntry_TransformFlow, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, FourQuadEntry_TransformPressureType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, FourQuadEntry_TransformPressure, ErrFlag)
            GetSingleData(DataString, IPos, SepType, FourQuadEntry_TransformTestedOP, ErrFlag)
            GetSingleData(DataString, IPos, SepType, PD_Bore, ErrFlag)
            GetStringData(DataString, IPos, SepType, PD_BoreUnits, ErrFlag, True)
            GetSingleData(DataString, IPos, SepType, PD_Stroke, ErrFlag)
            GetStringData(DataString, IPos, SepType, PD_StrokeUnits, ErrFlag, True)
            GetSingleData(DataString, IPos, SepType, PD_RodLength, ErrFlag)
            GetStringData(DataString, IPos, SepType, PD_RodLengthUnits, ErrFlag, True)
            GetIntegerData(DataString, IPos, SepType, StartupSpeedType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, SynchronousMotorSpeedRPM, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, RefInletConditionsType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, RefInletStaticPressure, ErrFlag)
            GetSingleData(DataString, IPos, SepType, RefInletStaticTemperature, ErrFlag)
            GetStringData(DataString, IPos, SepType, RefInletStaticPressureUnits, ErrFlag, True)
            GetStringData(DataString, IPos, SepType, RefInletStaticTemperatureUnits, ErrFlag, True)
            GetBooleanData(DataString, IPos, SepType, FourQuadAutomaticSelection, ErrFlag)
            ' Submerged pump depth exists only in full model strings.
            If CustomJctDataOnly = False Then
                GetSingleData(DataString, IPos, SepType, SubmergedPumpDepth, ErrFlag)
                GetStringData(DataString, IPos, SepType, SubmergedPumpDepthUnits, ErrFlag, True)
            End If

        End If

        'Fix existing models if necessary
        If DataStringVersion < 12 Then
            If RatedSpeed > 0 Then
                RatedPumpSpeedRPM = RatedSpeed
            ElseIf RatedPumpSpeedRPM > 0 Then
                RatedSpeed = RatedPumpSpeedRPM
            ElseIf InertiaEstimate_RatedSpeed > 0 Then
                RatedSpeed = InertiaEstimate_RatedSpeed
            End If
            StartupSpeedType = 1
        End If

        ' Transient model 0 drops the special condition, both transient data sets and absolute
        ' time, so no leftover transient input stays attached.
        If TransientModel = 0 Then
            mvarTransientSpecialCondition = 0
            tInt2 = 0
            ClearAllTransientData(tInt2, False)
            tInt2 = 1
            ClearAllTransientData(tInt2, False)
            AbsoluteTime = 0
        End If

        ' For models 0 and 1 the four-quadrant source and angle increments are cleared. Inertia
        ' units are cleared too, except for pump category 4.
        If TransientModel <= 1 Then
            If PumpCategory <> 4 Then InertiaUnits = "None"

            FourQuadSource = 0
            NumAngleIncr = 0
        End If

        If PumpType = 0 And mvarControlType = 0 And TransientModel = 1 Then 'PumpType and mvarControlType are steady state values
            PctDependentValues = 0
        End If

        ' Models 2 and 3 with no absolute-time event get one in slot 0. It uses parameter 0 and
        ' operator 1, with its value and units taken from the transient start time and time units.
        Select Case TransientModel
            Case 2, 3
                If AbsoluteTime = 0 Then
                    AbsoluteTime = 1
                    EventParameter(0) = 0
                    EventOperator(0) = 1
                    EventValue(0) = ComponentData.TransientControl.StartTime
                    EventValueUnits(0) = ComponentData.TransientControl.TimeUnits
                End If
        End Select

        ' A user-specified reference density whose value is not positive or whose units are
        ' unrecognized falls back to no correction, with the value cleared.
        If RefDensityType = GlobalDeclarations.refdensityEnum.UserSpecified And (RefDensityUserValue <= 0 Or UnitsExist(RefDensityUserUnits) = False) Then
            RefDensityType = GlobalDeclarations.refdensityEnum.NoCorrection
            RefDensityUserValue = 0
            RefDensityUserUnits = "None"
        End If

        ' Submerged pumps with control type 5 or 6 are switched to type 1, with the control value
        ' and units cleared.
        If SubmergedPump <> 0 Then
            If ControlType = 6 Or ControlType = 5 Then
                ControlType = 1
                ControlValue = 0
                ControlUnits = "None"
            End If
        End If

        ' Category 3 is folded into category 0 after all category-dependent fixes above have run.
        If PumpCategory = 3 Then PumpCategory = 0

        ' The BEP is updated for the configuration selected in CurrentConfig, only after all
        ' configuration and speed data are loaded.
        UpdateBEP(CurrentConfig, 0, -1, 0)
        ' LoadFlag is False during the control and solver updates below, whatever value it had on
        ' entry, and is restored only afterwards.
        LoadFlag = False

        'Update everything
        UpdateControlSettings()

        InitializeSolverVariables(True)

        LoadFlag = bSave  'Load the saved value of load flag

        ' This runs after LoadFlag is restored. The slurry flow type is kept only when the
        ' workspace is in settling slurry mode; in any other mode it is zeroed.
        If Workspace_Mod.SlurryMode <> GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
            SlurryFlowType = 0
        End If

    End Sub

End Class
