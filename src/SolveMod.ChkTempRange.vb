' Checks solved pipe stagnation temperatures against fluid temperature limits and posts a
' MessageManager warning for each pipe end that falls outside them. It also fills per-pipe vapor
' pressures from the solved end temperatures, and closes the pipes and junctions of a solver leg.
' ChkTempRange uses fixed minimum and maximum temperatures stored on project fluids. When heat
' transfer is modeled, it also tests ambient convection film temperatures against limits for the
' ambient fluid. ChkTempRange_REFPROP instead asks RefProp for limits at each end's own stagnation
' pressure. All routines read and write the shared PipeObj, JctObj, SolverLegObj and SystemData
' arrays, and the checks read solver output, so a solution must already exist.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolveMod

    'Create Arrays of SolverLegObjects

    Private Sub ChkTempRange()
        'Set valid ranges for pressure-temperature
        '-----------------------------------------
        Dim MaxTempFluid As Single
        Dim MinTempFluid As Single

        ' With VariableProperties at 2 or below, the whole check is skipped unless project fluid 1
        ' has FluidType 1 and IndependentVariableType 0; its limits then become the starting
        ' values. A limit of 0 or less is not loaded and stays 0, which later switches its
        ' comparison off.
        If SystemData.VariableProperties <= 2 Then
            'Chempack does not make this call
            With SystemData.ProjectFluid(1)
                If .FluidType = 1 Then
                    If .IndependentVariableType <> 0 Then
                        Exit Sub
                    End If
                    If .MaxTemp > 0 Then
                        MaxTempFluid = Units_Mod.ConvertTemperature(.MaxTemp, .TemperatureUnits, "")
                    End If
                    If .MinTemp > 0 Then
                        MinTempFluid = Units_Mod.ConvertTemperature(.MinTemp, .TemperatureUnits, "")
                    End If
                Else
                    Exit Sub
                End If
            End With
        End If

        ' Each pipe's own project fluid reloads the limits. A fluid that is not type 1, or has a
        ' nonzero IndependentVariableType, skips the range test and jumps to the convection check.
        ' A limit of 0 or less on this fluid leaves whatever value was last loaded, from project
        ' fluid 1 or an earlier pipe.
        For P = 1 To MaxPipeIndex
            With SystemData.ProjectFluid(PipeObj(P).FluidIndex)
                If .FluidType = 1 Then
                    If .IndependentVariableType <> 0 Then
                        GoTo CheckConvection
                    End If
                    If .MaxTemp > 0 Then
                        MaxTempFluid = Units_Mod.ConvertTemperature(.MaxTemp, .TemperatureUnits, "")
                    End If
                    If .MinTemp > 0 Then
                        MinTempFluid = Units_Mod.ConvertTemperature(.MinTemp, .TemperatureUnits, "")
                    End If
                Else
                    GoTo CheckConvection
                End If
            End With

            Dim MaxTempFluidWrk As Single
            Dim MinTempFluidWrk As Single
            ' Working copies let a pipe whose fluid name differs substitute its own limits for
            ' this pipe only, leaving MaxTempFluid and MinTempFluid as they were for the pipes
            ' that follow.
            MaxTempFluidWrk = MaxTempFluid
            MinTempFluidWrk = MinTempFluid

            'No need to check valid ranges at boundary junctions
            'POSSIBLY, this control should be worked into IsValidRealNumber call
            '-------------------------------------------------------------------
            Dim ValidCheck As Boolean
            ValidCheck = True
            ' Only with VariableProperties 1: a pipe FluidType of 0 turns the test off, and a
            ' matching fluid name keeps the loaded limits. Otherwise the fluid is looked up by
            ' name and type; a found fluid must be type 1 with IndependentVariableType 0 or the
            ' test is off. If the lookup returns 0 or less, the loaded limits are used unchanged.
            If SystemData.VariableProperties = 1 Then
                If PipeObj(P).FluidType = 0 Then
                    ValidCheck = False
                Else
                    If PipeObj(P).FluidName = SystemData.ProjectFluid(PipeObj(P).FluidIndex).FluidName Then
                        ValidCheck = True
                    Else
                        MaxTempFluidWrk = MaxTempFluid
                        MinTempFluidWrk = MinTempFluid
                        Dim pfi As Integer
                        pfi = Fluid_Mod.FindProjectFluidIndex(SystemData, PipeObj(P).FluidName, PipeObj(P).FluidType, P)
                        If pfi > 0 Then
                            With SystemData.ProjectFluid(pfi)
                                If .FluidType <> 1 Then
                                    ValidCheck = False
                                End If
                                If .IndependentVariableType <> 0 Then
                                    ValidCheck = False
                                End If
                                If ValidCheck = True Then
                                    'If still passes tests, then extract appropriate data
                                    If .MaxTemp > 0 Then
                                        MaxTempFluidWrk = Units_Mod.ConvertTemperature(.MaxTemp, .TemperatureUnits, "")
                                    End If
                                    If .MinTemp > 0 Then
                                        MinTempFluidWrk = Units_Mod.ConvertTemperature(.MinTemp, .TemperatureUnits, "")
                                    End If
                                End If
                            End With
                        End If
                    End If
                End If
            End If

            If ValidCheck = True Then 'No need for boolean logic
                ' Each of the four tests fires only when its limit is positive, and both ends are
                ' tested independently. With limits 300 and 600 and an inlet of 650, only the
                ' inlet-above-max message is posted; the exit is judged on its own value.
                If CSng(PipeObj(P).OutputTemperatureStag(vbUpstrm)) > MaxTempFluidWrk And MaxTempFluidWrk > 0 Then
                    Dim Message As List(Of String) = New List(Of String)
                    Message.Add(PipeObj(P).NumberAndName(False, 1, True))
                    MessageManager.addMessage(CodeBase.MessageMgr.messageTypeEnum.PipeInletTempAboveMaxFluidTemp, Message, PipeObj(P).Number, False)
                End If

                If CSng(PipeObj(P).OutputTemperatureStag(vbDwnstrm)) > MaxTempFluidWrk And MaxTempFluidWrk > 0 Then
                    Dim Message As List(Of String) = New List(Of String)
                    Message.Add(PipeObj(P).NumberAndName(False, 1, True))
                    MessageManager.addMessage(CodeBase.MessageMgr.messageTypeEnum.PipeExitTempAboveMaxFluidTemp, Message, PipeObj(P).Number, False)
                End If

                If CSng(PipeObj(P).OutputTemperatureStag(vbUpstrm)) < MinTempFluidWrk And MinTempFluidWrk > 0 Then
                    Dim Message As List(Of String) = New List(Of String)
                    Message.Add(PipeObj(P).NumberAndName(False, 1, True))
                    MessageManager.addMessage(CodeBase.MessageMgr.messageTypeEnum.PipeInletTempBelowMinFluidTemp, Message, PipeObj(P).Number, False)
                End If

                If CSng(PipeObj(P).OutputTemperatureStag(vbDwnstrm)) < MinTempFluidWrk And MinTempFluidWrk > 0 Then
                    Dim Message As List(Of String) = New List(Of String)
                    Message.Add(PipeObj(P).NumberAndName(False, 1, True))
                    MessageManager.addMessage(CodeBase.MessageMgr.messageTypeEnum.PipeExitTempBelowMinFluidTemp, Message, PipeObj(P).Number, False)
                End If
            End If

' Every pipe reaches this label, including those whose fluid skipped the range test above.
CheckConvection:
            If IsHeatTransferModeled() Then
                ' OutputVal is sized for all pipes; after each GetPipeHTOutputVars call the value
                ' for pipe P is read back from slot P.
                Dim OutputVal() As Double = New Double(MaxPipeIndex) {}
                ' Runs only for the three convection models when resistance 6 has
                ' ConductivitySourceType 1 and a convection coefficient that CInt rounds to 0.
                If (PipeObj(P).HeatTransferModel = HT.Convection Or PipeObj(P).HeatTransferModel = HT.Convection_HeatFlux Or PipeObj(P).HeatTransferModel = HT.Convection_HeatTrace) And (PipeObj(P).HTResistance(6).ConductivitySourceType = 1 And CInt(PipeObj(P).HTResistance(6).ConvectionCoeff) = 0) Then
                    Dim JtoUse As Integer
                    Dim iStart As Integer
                    ' Keeps the last of order slots 2 to 5 whose layer is applied, so a later slot
                    ' overrides an earlier one. If slots 2 and 4 are applied and
                    ' HTResistanceOrder(4) is 3, JtoUse is 3. If none is applied, JtoUse stays 0.
                    For iStart = 2 To 5 'BARE PIPE IS NOT VALID IN THIS LOOP
                        If PipeObj(P).HTResistance(PipeObj(P).HTResistanceOrder(iStart)).Applied <> 0 Then
                            JtoUse = PipeObj(P).HTResistanceOrder(iStart)
                        End If
                    Next iStart
                    Dim OuterFilmTempDegR As Single
                    Dim InnerFilmTempDegR As Single

                    ' Layer j requests output codes j+2 and j+8 in deg. R, so layer 3 uses 5 and
                    ' 11. When JtoUse is 0 no case matches and both film temperatures stay 0.
                    Select Case JtoUse
                        Case 2
                            GetPipeHTOutputVars(OutputVal, 4, "deg. R", P)
                            OuterFilmTempDegR = OutputVal(P)

                            GetPipeHTOutputVars(OutputVal, 10, "deg. R", P)
                            InnerFilmTempDegR = OutputVal(P)
                        Case 3
                            GetPipeHTOutputVars(OutputVal, 5, "deg. R", P)
                            OuterFilmTempDegR = OutputVal(P)

                            GetPipeHTOutputVars(OutputVal, 11, "deg. R", P)
                            InnerFilmTempDegR = OutputVal(P)
                        Case 4
                            GetPipeHTOutputVars(OutputVal, 6, "deg. R", P)
                            OuterFilmTempDegR = OutputVal(P)

                            GetPipeHTOutputVars(OutputVal, 12, "deg. R", P)
                            InnerFilmTempDegR = OutputVal(P)
                        Case 5
                            GetPipeHTOutputVars(OutputVal, 7, "deg. R", P)
                            OuterFilmTempDegR = OutputVal(P)

                            GetPipeHTOutputVars(OutputVal, 13, "deg. R", P)
                            InnerFilmTempDegR = OutputVal(P)
                    End Select
                    Dim BulkAmbientTDegR As Single
                    BulkAmbientTDegR = PipeObj(P).AmbientTemperatureDegR
                    ' Each film temperature is the mean of a layer temperature and the bulk
                    ' ambient temperature; an outer value of 560 and an ambient of 520 deg. R give
                    ' 540 deg. R. The upstream film uses the first output code and the other uses
                    ' the second.
                    Dim ConvectionFilmTempDegR As Single
                    Dim UpstreamConvectionFilmTempDegR As Single

                    'Upstream ambient film
                    UpstreamConvectionFilmTempDegR = CSng(CommonNumbers.Avg_D(OuterFilmTempDegR, BulkAmbientTDegR))

                    'downstream
                    ConvectionFilmTempDegR = CSng(CommonNumbers.Avg_D(InnerFilmTempDegR, BulkAmbientTDegR))

                    'Determine FLUID TEMP LOW OR HIGH AT AMB FILM TEMPERATURE AT UPSTREAM AND DOWNSTREAM ENDS
                    Dim AmbientFluidMaxTdegR As Single
                    Dim AmbientFluidMinTdegR As Single
                    ' Ambient fluid limits are filled only for AmbientFluidDB 6; every other value
                    ' leaves both at 0. With a 0 limit, the low test cannot trip for a positive
                    ' film temperature, and the high test is blocked by its positive guard.
                    Select Case PipeObj(P).AmbientFluidDB
                        Case 1
                        Case 2, 3
                        Case 4
                        Case 6
                            Dim PressurePa As Double
                            ' Ambient pressure comes from the pipe's begin elevation and feeds
                            ' both RefProp limit calls, along with the ambient fluid's phase.
                            PressurePa = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(P).BeginElevFeet, 0)

                            Dim FluidComposition() As Double
                            RefProp.ConfigCompositionArray_SingleFLuid(PipeObj(P).AmbientFluidID, FluidComposition)

                            AmbientFluidMaxTdegR = RefProp.GetMaxTemp_FromPandPhase(PressurePa, FluidComposition, PipeObj(P).AmbientFluidPhase)
                            AmbientFluidMinTdegR = RefProp.GetMinTemp_FromPandPhase(PressurePa, FluidComposition, PipeObj(P).AmbientFluidPhase)
                    End Select

                    'Convert all temperatures to input units as selected by user
                    Dim UpstreamConvectionFilmTempInputUnit As Single
                    Dim ConvectionFilmTempInputUnit As Single
                    Dim AmbientFluidMinTempInputUnits As Single
                    Dim AmbientFluidMaxTempInputUnits As Single
                    ' Converted values are used only as message text in the ambient temperature
                    ' units; the comparisons below stay in deg. R.
                    UpstreamConvectionFilmTempInputUnit = Units_Mod.ConvertTemperature(UpstreamConvectionFilmTempDegR, "deg. R", PipeObj(P).AmbientTemperatureUnits)
                    ConvectionFilmTempInputUnit = Units_Mod.ConvertTemperature(ConvectionFilmTempDegR, "deg. R", PipeObj(P).AmbientTemperatureUnits)
                    AmbientFluidMinTempInputUnits = Units_Mod.ConvertTemperature(AmbientFluidMinTdegR, "deg. R", PipeObj(P).AmbientTemperatureUnits)
                    AmbientFluidMaxTempInputUnits = Units_Mod.ConvertTemperature(AmbientFluidMaxTdegR, "deg. R", PipeObj(P).AmbientTemperatureUnits)

                    Dim Message As List(Of String)
                    ' The If/ElseIf chain reports at most one of low or high for this end. Each
                    ' message carries the pipe label, the film temperature and the breached limit,
                    ' each followed by its unit.
                    If UpstreamConvectionFilmTempDegR < AmbientFluidMinTdegR Then
                        Message = New List(Of String)
                        Message.Add(PipeObj(P).NumberAndName(False, 1, True))
                        Message.Add(CommonStrings.ToSTR(UpstreamConvectionFilmTempInputUnit) & " " & PipeObj(P).AmbientTemperatureUnits)
                        Message.Add(CommonStrings.ToSTR(AmbientFluidMinTempInputUnits) & " " & PipeObj(P).AmbientTemperatureUnits)
                        MessageManager.addMessage(CodeBase.MessageMgr.messageTypeEnum.PipeInletAmbFluidFilmTempLow, Message, PipeObj(P).Number, False)
                    ElseIf UpstreamConvectionFilmTempDegR > AmbientFluidMaxTdegR And AmbientFluidMaxTdegR > 0 Then
                        Message = New List(Of String)
                        Message.Add(PipeObj(P).NumberAndName(False, 1, True))
                        Message.Add(CommonStrings.ToSTR(UpstreamConvectionFilmTempInputUnit) & " " & PipeObj(P).AmbientTemperatureUnits)
                        Message.Add(CommonStrings.ToSTR(AmbientFluidMaxTempInputUnits) & " " & PipeObj(P).AmbientTemperatureUnits)
                        MessageManager.addMessage(CodeBase.MessageMgr.messageTypeEnum.PipeInletAmbFluidFilmTempHigh, Message, PipeObj(P).Number, False)
                    End If
                    ' Same test for the second film temperature, reported with the outlet message
                    ' types.
                    If ConvectionFilmTempDegR < AmbientFluidMinTdegR Then
                        Message = New List(Of String)
                        Message.Add(PipeObj(P).NumberAndName(False, 1, True))
                        Message.Add(CommonStrings.ToSTR(ConvectionFilmTempInputUnit) & " " & PipeObj(P).AmbientTemperatureUnits)
                        Message.Add(CommonStrings.ToSTR(AmbientFluidMinTempInputUnits) & " " & PipeObj(P).AmbientTemperatureUnits)
                        MessageManager.addMessage(CodeBase.MessageMgr.messageTypeEnum.PipeOutletAmbFluidFilmTempLow, Message, PipeObj(P).Number, False)
                    ElseIf ConvectionFilmTempDegR > AmbientFluidMaxTdegR And AmbientFluidMaxTdegR > 0 Then
                        Message = New List(Of String)
                        Message.Add(PipeObj(P).NumberAndName(False, 1, True))
                        Message.Add(CommonStrings.ToSTR(ConvectionFilmTempInputUnit) & " " & PipeObj(P).AmbientTemperatureUnits)
                        Message.Add(CommonStrings.ToSTR(AmbientFluidMaxTempInputUnits) & " " & PipeObj(P).AmbientTemperatureUnits)
                        MessageManager.addMessage(CodeBase.MessageMgr.messageTypeEnum.PipeOutletAmbFluidFilmTempHigh, Message, PipeObj(P).Number, False)
                    End If
                End If
            End If
        Next P

    End Sub

    ''' <summary>
    ''' Range check for RefProp fluids (FluidType 6 or 7) that takes temperature limits from RefProp
    ''' at each end's stagnation pressure instead of stored limits. It does nothing when
    ''' SystemData.ChempakPhase is nonzero.
    ''' </summary>
    Private Sub ChkTempRange_REFPROP()

        If SystemData.ChempakPhase <> 0 Then Exit Sub

        'Assign min and max temp if they exist in project fluid array
        '------------------------------------------------------------
        Dim MinTempFluidUp As Single
        Dim MinTempFluidDn As Single
        Dim MaxTempFluidUp As Single
        Dim MaxTempFluidDn As Single
        ' SolnMethod is never changed from 0, so every limit below is requested for phase value 0.
        Dim SolnMethod As Integer  '0=Vapor, 1=Liquid, 2=two phase
        SolnMethod = 0

        Dim CompArray() As Double

        ' With VariableProperties 2 or below, project fluid 1 must be type 6 or 7 or the routine
        ' exits, and its composition serves every pipe.
        If SystemData.VariableProperties <= 2 Then
            With SystemData.ProjectFluid(1)
                If .FluidType = 6 OrElse .FluidType = 7 Then
                Else
                    Exit Sub 'NOT for Chempack or Prophash components
                End If
                ReDim CompArray(.RefPropComposition.Length)
                CompArray = .RefPropComposition
            End With
        End If

        For P = 1 To MaxPipeIndex

            ' Pipes in a leg whose LegType is 8 or more are skipped.
            If Not (SolverLegObj(PipeObj(P).PipeInWhichLeg).LegType < 8) Then Continue For

            'REFPROP AND PSEUDOPURE PROPERTIES -- CHECK TEMP RANGE AT EXACT PRESSURE SINCE FLUID PROPHASH PROPERITES ARE NOT POSSIBLE
            If SystemData.VariableProperties = 3 Then
                ' With VariableProperties 3, each pipe's own fluid supplies the composition, and a
                ' fluid of another type skips only that pipe.
                With SystemData.ProjectFluid(PipeObj(P).FluidIndex)
                    If .FluidType = 6 OrElse .FluidType = 7 Then
                    Else
                        Continue For 'NOT for Chempack or Prophash components
                    End If
                    ReDim CompArray(.RefPropComposition.Length)
                    CompArray = .RefPropComposition
                End With
            End If
            ' Limits depend on pressure, so four RefProp calls are made per pipe: the upstream
            ' temperature is judged against limits at upstream pressure, and the downstream
            ' temperature against limits at downstream pressure.
            MinTempFluidUp = RefProp.GetMinTemp_FromPandPhase(PipeObj(P).OutputPressureStag(Pipe_Cls.JctConstants.vbUpstrm), CompArray, SolnMethod)
            MinTempFluidDn = RefProp.GetMinTemp_FromPandPhase(PipeObj(P).OutputPressureStag(Pipe_Cls.JctConstants.vbDwnstrm), CompArray, SolnMethod)
            MaxTempFluidUp = RefProp.GetMaxTemp_FromPandPhase(PipeObj(P).OutputPressureStag(Pipe_Cls.JctConstants.vbUpstrm), CompArray, SolnMethod)
            MaxTempFluidDn = RefProp.GetMaxTemp_FromPandPhase(PipeObj(P).OutputPressureStag(Pipe_Cls.JctConstants.vbDwnstrm), CompArray, SolnMethod)

            ' As in ChkTempRange, a limit RefProp returns as 0 or less switches off that test.
            If CSng(PipeObj(P).OutputTemperatureStag(vbUpstrm)) < MinTempFluidUp And MinTempFluidUp > 0 Then
                Dim Message As List(Of String) = New List(Of String)
                Message.Add(PipeObj(P).NumberAndName(False, 1, True))
                MessageManager.addMessage(CodeBase.MessageMgr.messageTypeEnum.PipeInletTempBelowMinFluidTemp, Message, PipeObj(P).Number, False)
            End If

            If CSng(PipeObj(P).OutputTemperatureStag(vbDwnstrm)) < MinTempFluidDn And MinTempFluidDn > 0 Then
                Dim Message As List(Of String) = New List(Of String)
                Message.Add(PipeObj(P).NumberAndName(False, 1, True))
                MessageManager.addMessage(CodeBase.MessageMgr.messageTypeEnum.PipeExitTempBelowMinFluidTemp, Message, PipeObj(P).Number, False)
            End If

            If CSng(PipeObj(P).OutputTemperatureStag(vbUpstrm)) > MaxTempFluidUp And MaxTempFluidUp > 0 Then
                Dim Message As List(Of String) = New List(Of String)
                Message.Add(PipeObj(P).NumberAndName(False, 1, True))
                MessageManager.addMessage(CodeBase.MessageMgr.messageTypeEnum.PipeInletTempAboveMaxFluidTemp, Message, PipeObj(P).Number, False)
            End If

            If CSng(PipeObj(P).OutputTemperatureStag(vbDwnstrm)) > MaxTempFluidDn And MaxTempFluidDn > 0 Then
                Dim Message As List(Of String) = New List(Of String)
                Message.Add(PipeObj(P).NumberAndName(False, 1, True))
                MessageManager.addMessage(CodeBase.MessageMgr.messageTypeEnum.PipeExitTempAboveMaxFluidTemp, Message, PipeObj(P).Number, False)
            End If
        Next P
    End Sub

    Private Sub CheckEnthalpyDataMaxPressure()
    End Sub

    ''' <summary>
    ''' Sets VP at both ends of each pipe whose fluid has vapor data, evaluating vapor pressure at
    ''' that end's stagnation temperature by a method chosen from the fluid type.
    ''' </summary>
    Public Sub ChngPropVaporPress()

        Dim L As Integer
        Dim Temp, VPFluid1 As Single

        Dim P1UT As Double
        Dim P2UT As Double
        Dim ErrCode As Integer

        ' With VariableProperties 2 or below, exits when project fluid 1 lacks vapor data. The
        ' Select below only acts on values 2 and 3, so 0 and 1 leave every VP untouched.
        If SystemData.VariableProperties <= 2 Then
            'Chempack does not make this call
            If VaporDataExists(1) = False Then Exit Sub
        End If

        Select Case SystemData.VariableProperties
            Case 2, 3
                For L = 1 To MaxPipeIndex
                    With (PipeObj(L))
                        If VaporDataExists(.FluidIndex) Then
                            ' Temp holds the upstream and VPFluid1 the downstream property
                            ' temperature, each mapped through GetTemperatureForProperty with the
                            ' fluid's Temp_Prop entry.
                            Temp = GetTemperatureForProperty(.OutputTemperatureStag(vbUpstrm), Temp_Prop(.FluidIndex))
                            VPFluid1 = GetTemperatureForProperty(.OutputTemperatureStag(vbDwnstrm), Temp_Prop(.FluidIndex))
                            ' Fluid types not listed here leave that pipe's VP values as they
                            ' were.
                            Select Case SystemData.ProjectFluid(.FluidIndex).FluidType
                                Case 1, 5
                                    With SystemData.ProjectFluid(.FluidIndex)
                                        ' The fluid's own vapor pressure data is read at each
                                        ' temperature, then converted from its VaporPressureUnits.
                                        PipeObj(L).VP(vbUpstrm) = .GetVaporPressureValue(Temp)
                                        PipeObj(L).VP(vbUpstrm) = Units_Mod.ConvertPressure(PipeObj(L).VP(vbUpstrm), .VaporPressureUnits, "", -1)

                                        PipeObj(L).VP(vbDwnstrm) = .GetVaporPressureValue(VPFluid1)
                                        PipeObj(L).VP(vbDwnstrm) = Units_Mod.ConvertPressure(PipeObj(L).VP(vbDwnstrm), .VaporPressureUnits, "", -1)
                                    End With
                                Case 2, 3 'CHEMPACK, PROPHASH
                                    P1UT = Temp
                                    P2UT = VPFluid1
                                    ' Chempak is queried once per end with that end's temperature
                                    ' as the third argument.
                                    PipeObj(L).VP(vbUpstrm) = Chempak.AFTGetChempakPropertyPT(0, 0, P1UT, -1, ErrCode, 0, True, 1)
                                    PipeObj(L).VP(vbDwnstrm) = Chempak.AFTGetChempakPropertyPT(0, 0, P2UT, -1, ErrCode, 0, True, 1)
                                Case 4
                                    P1UT = Temp
                                    P2UT = VPFluid1
                                    ' The steam routine returns the saturated-liquid pressure at
                                    ' each end's temperature for this pipe's fluid index.
                                    PipeObj(L).VP(vbUpstrm) = Fluid_Mod.SteamCalcProp(Fluid_Mod.stmcalcPropEnum.stmcalcTemperature, Fluid_Mod.stmcalcPropEnum.stmcalcSaturatedLiquid, Fluid_Mod.stmcalcPropEnum.stmcalcPressure, P1UT, 0, -1, True, .FluidIndex)
                                    PipeObj(L).VP(vbDwnstrm) = Fluid_Mod.SteamCalcProp(Fluid_Mod.stmcalcPropEnum.stmcalcTemperature, Fluid_Mod.stmcalcPropEnum.stmcalcSaturatedLiquid, Fluid_Mod.stmcalcPropEnum.stmcalcPressure, P2UT, 0, -1, True, .FluidIndex)
                                Case 6, 7
                                    P1UT = Temp
                                    P2UT = VPFluid1
                                    ' RefProp gives the vapor pressure from temperature and the
                                    ' fluid's stored composition.
                                    PipeObj(L).VP(vbUpstrm) = RefProp.GetVaporPressure_FromT(P1UT, SystemData.ProjectFluid(.FluidIndex).RefPropComposition)
                                    PipeObj(L).VP(vbDwnstrm) = RefProp.GetVaporPressure_FromT(P2UT, SystemData.ProjectFluid(.FluidIndex).RefPropComposition)
                            End Select
                        End If
                    End With
                Next L
        End Select

    End Sub

    ''' <summary>
    ''' Sets every pipe of leg LegIndex to the status derived from ClosedByTag, then walks the leg's
    ''' junctions from end to end, closing each one until a junction reached past a pipe must stay
    ''' open. StoppedInLeg returns -1 when the walk stops that way, or 0 otherwise.
    ''' </summary>
    Private Sub CloseLegByUser(ByRef LegIndex As Integer, ByRef ClosedByTag As String, ByRef StoppedInLeg As Integer)
        Dim Jnum As Integer
        Dim LastJunction As Integer
        Dim TempC As Integer
        Dim TagCount As Integer

        TempC = 0
        StoppedInLeg = 0

        Dim Closed As Integer
        Dim ClosedBy As String
        ClosedBy = ClosedByTag

        'Make pipe in this leg Closed or Stopped
        '---------------------------------------
        Jnum = SolverLegObj(LegIndex).PipeIndex(1)
        PipeObj(Jnum).PipeClosedBy = ClosedBy

        'Stop or Close the pipes using the closed by control word
        '--------------------------------------------------------
        Closed = GetStatusFromClosedBy(ClosedBy)
        ' Each pipe gets the status from GetStatusFromClosedBy, except a pipe whose ModelStatus is
        ' 1, which keeps it.
        For i = 1 To SolverLegObj(LegIndex).NumPipes

            Jnum = SolverLegObj(LegIndex).PipeIndex(i)

            If PipeObj(Jnum).ModelStatus <> 1 Then      'Do not change the model status of the control pipe.
                PipeObj(Jnum).ModelStatus = Closed
            End If

            PipeObj(Jnum).PipeClosedBy = ClosedBy

            'Find any other zero flow pipes that have not been examined
            'Only zero flow junctions may occur on this leg
            'Check pipes that are closed or inadequate
            '-----------------------------------------------------------
            Do
                ' TempC is 0 only on the very first pass, which handles the leg's FirstJctIndex;
                ' setting it to 1 forces a second pass that reaches the first pipe's other end.
                ' TempC then stays 2, so each later pipe runs one pass and steps to whichever end
                ' is not the previous junction. For junctions 5, 8, 12, the first pipe handles 5
                ' then 8, and the next handles 12.
                If TempC = 0 Then
                    TempC = 1
                    LastJunction = SolverLegObj(LegIndex).FirstJctIndex
                ElseIf PipeObj(Jnum).UpstreamJctIndex = LastJunction Then
                    TempC = 2
                    LastJunction = PipeObj(Jnum).DownstreamJctIndex
                Else
                    TempC = 2
                    LastJunction = PipeObj(Jnum).UpstreamJctIndex
                End If

                Dim JctTag As String
                JctTag = ""

                Dim KeepClosing As Integer
                ' A missing junction index stops closing at this point. On the first junction,
                ' with TempC 1, the walk still continues; past a pipe it ends the routine.
                If LastJunction = 0 Then
                    'Change to pipe status made in CloseZeroFlowJctsInLeg
                    KeepClosing = 0
                    GoTo NextOne
                End If
                ' By default, closing continues through the junction; each branch below clears
                ' KeepClosing only when the junction must stay open.
                KeepClosing = -1
                If JctObj(LastJunction).JctType = 1 Then
                    Dim OtherPipesInJunction As Integer
                    OtherPipesInJunction = 0

                    ' Counts pipes outside this leg that are still open (ModelStatus 0); these are
                    ' what can keep the junction in service.
                    For j = 1 To JctObj(LastJunction).NumberOfPipes
                        Dim PipeNdx As Integer
                        PipeNdx = Junction_Mod.GetNthPipeIndex(LastJunction, j, False)
                        If PipeNdx > 0 Then
                            If PipeObj(PipeNdx).ModelStatus = 0 And PipeObj(PipeNdx).PipeInWhichLeg <> LegIndex Then
                                OtherPipesInJunction += 1
                            End If
                        End If
                    Next

                    ' A type 1 junction with over two pipes stays open if more than one other pipe
                    ' is open. With three pipes and one other open, and no boundary flow,
                    ' BuildClosedByTags fills JctTag and closing passes through.
                    If JctObj(LastJunction).NumberOfPipes > 2 And OtherPipesInJunction > 1 Then
                        KeepClosing = 0
                        GoTo NextOne
                    ElseIf JctObj(LastJunction).JBranch.IsThereBoundaryFlow = True And OtherPipesInJunction > 0 Then
                        KeepClosing = 0
                        GoTo NextOne
                    ElseIf JctObj(LastJunction).NumberOfPipes > 2 Then
                        BuildClosedByTags(LastJunction, LegIndex, JctTag, TagCount)
                    End If
                ElseIf IsBranchType(LastJunction) = True Then
                    Dim OtherPipesInJunction As Integer
                    OtherPipesInJunction = 0

                    For j = 1 To JctObj(LastJunction).NumberOfPipes
                        Dim PipeNdx As Integer
                        PipeNdx = Junction_Mod.GetNthPipeIndex(LastJunction, j, False)
                        If PipeNdx > 0 Then
                            If PipeObj(PipeNdx).ModelStatus = 0 And PipeObj(PipeNdx).PipeInWhichLeg <> LegIndex Then
                                OtherPipesInJunction += 1
                            End If
                        End If
                    Next
                    ' Branch types follow the type 1 rules without the boundary flow case.
                    If JctObj(LastJunction).NumberOfPipes > 2 And OtherPipesInJunction > 1 Then
                        KeepClosing = 0
                        GoTo NextOne
                    ElseIf JctObj(LastJunction).NumberOfPipes > 2 Then
                        BuildClosedByTags(LastJunction, LegIndex, JctTag, TagCount)
                    End If

                ElseIf JctObj(LastJunction).JctType = 4 Then
                    'Change to pipe status made in CloseZeroFlowJctsInLeg
                    If JctObj(LastJunction).NumberOfPipes > 1 Then
                        ' Types 4 and 2 stay open when more than one pipe connects to them; type
                        ' 24 does so only when it is also a reference pressure.
                        KeepClosing = 0
                        GoTo NextOne
                    End If

                ElseIf JctObj(LastJunction).JctType = 2 Then
                    'Change to pipe status made in CloseZeroFlowJctsInLeg
                    If JctObj(LastJunction).NumberOfPipes > 1 Then
                        KeepClosing = 0
                        GoTo NextOne
                    End If

                ElseIf JctObj(LastJunction).JctType = 24 Then
                    'Change to pipe status made in CloseZeroFlowJctsInLeg
                    If JctObj(LastJunction).IsReferencePressure And JctObj(LastJunction).NumberOfPipes > 1 Then 'NEW REF PRESS JUNCTION CODE 1-1-2003
                        KeepClosing = 0
                        GoTo NextOne
                    End If

                ElseIf JctObj(LastJunction).JctType = 7 Or _
                    JctObj(LastJunction).JctType = 27 Then
                    Dim OtherPipesInJunction As Integer
                    OtherPipesInJunction = 0

                    For j = 1 To JctObj(LastJunction).NumberOfPipes
                        Dim PipeNdx As Integer
                        PipeNdx = Junction_Mod.GetNthPipeIndex(LastJunction, j, False)
                        If PipeNdx > 0 Then
                            If PipeObj(PipeNdx).ModelStatus = 0 And PipeObj(PipeNdx).PipeInWhichLeg <> LegIndex Then
                                OtherPipesInJunction += 1
                            End If
                        End If
                    Next

                    ' Types 7 and 27 stay open with more than one other open pipe; otherwise they
                    ' always build tags, whatever their pipe count. No jump is needed, since
                    ' NextOne follows directly.
                    If OtherPipesInJunction > 1 Then
                        KeepClosing = 0
                    Else
                        BuildClosedByTags(LastJunction, LegIndex, JctTag, TagCount)
                    End If
                ElseIf JctObj(LastJunction).JctType = 9 Then
                    'Change to pipe status made in CloseZeroFlowJctsInLeg
                    If JctObj(LastJunction).ModelStatus = 5 Then    'Check to see if Pipe has temporarily closed junction.
                        ' A type 9 junction with ModelStatus 5 stays open but still records
                        ' ClosedBy. Otherwise, unless ValveType is 3, it stays open when the valve
                        ' is not AlwaysControl and its state is not inadequate.
                        KeepClosing = 0
                        JctObj(LastJunction).JctClosedBy = ClosedBy
                    ElseIf JctObj(LastJunction).JControlValve.ValveType <> 3 Then
                        'Do not close junction if on transitional leg with a valve
                        'that is always controlling.
                        If JctObj(LastJunction).JControlValve.AlwaysControl = False And JctObj(LastJunction).GetJctState <> jctstatusEnum.jctstatusInadequate Then
                            KeepClosing = 0
                        End If
                    End If

                ElseIf JctObj(LastJunction).JctType = 10 Then   'Pump junctions
                    'Change to pipe status made in CloseZeroFlowJctsInLeg
                    If JctObj(LastJunction).ModelStatus = 5 Then    'Check to see if Pipe has temporarily closed junction.
                        ' Closing always continues through type 10; status 5 only records ClosedBy
                        ' here, and NextOne keeps that status.
                        JctObj(LastJunction).JctClosedBy = ClosedBy
                    End If
                ElseIf JctObj(LastJunction).JctType = 16 Then

                    Dim OtherPipesInJunction As Integer
                    OtherPipesInJunction = 0
                    For j = 1 To JctObj(LastJunction).NumberOfPipes
                        Dim PipeNdx As Integer
                        PipeNdx = Junction_Mod.GetNthPipeIndex(LastJunction, j, False)
                        If PipeNdx > 0 Then
                            If PipeObj(PipeNdx).ModelStatus = 0 And PipeObj(PipeNdx).PipeInWhichLeg <> LegIndex Then
                                OtherPipesInJunction += 1
                            End If
                        End If
                    Next
                    ' Type 16 stays open with more than one pipe and more than one other open, or
                    ' when it is itself open with any other open pipe and SpecialConditionSolver
                    ' 0. Otherwise, with more than one pipe, tags are built.
                    If JctObj(LastJunction).NumberOfPipes > 1 And OtherPipesInJunction > 1 Then
                        KeepClosing = 0
                        GoTo NextOne
                    ElseIf JctObj(LastJunction).ModelStatus = 0 And OtherPipesInJunction > 0 And JctObj(LastJunction).SpecialConditionSolver = 0 Then
                        KeepClosing = 0
                        GoTo NextOne
                    ElseIf JctObj(LastJunction).NumberOfPipes > 1 Then
                        'Branches Usually have three pipes.
                        'Therefore, once branch reached, closing fails.
                        BuildClosedByTags(LastJunction, LegIndex, JctTag, TagCount)
                    End If
                End If

NextOne:
                ' A closed junction keeps statuses 1, 5, 2 and 7 and takes the built tag when one
                ' exists. A junction that must stay open after a pipe ends the routine at once, so
                ' pipes later in the leg keep their status.
                If KeepClosing <> 0 Then
                    Select Case JctObj(LastJunction).ModelStatus
                        Case 1, 5
                            'Don't stomp on its own set status
                        Case 2, 7
                            'Don't stomp on set status
                        Case Else
                            JctObj(LastJunction).ModelStatus = Closed
                    End Select
                    If JctTag <> "" Then
                        JctObj(LastJunction).JctClosedBy = JctTag
                    Else
                        JctObj(LastJunction).JctClosedBy = ClosedBy
                    End If
                ElseIf TempC = 2 Then
                    StoppedInLeg = -1
                    Exit Sub
                End If
            Loop Until TempC = 2
        Next i

    End Sub

End Module
