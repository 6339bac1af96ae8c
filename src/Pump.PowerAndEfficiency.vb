' Computes pump efficiency and shaft power at a given flow from each configuration's curve-fit
' constants or from a raw data set, and finds the best efficiency point with a golden-section
' search over flow. UpdateBEP calls CalcEfficiency and CalcHeadRise. With PowerType 1,
' CalcEfficiency gets power from CalcPower; with PowerType 0, CalcPower gets efficiency from
' CalcEfficiency, and that path never calls CalcPower again, so the two cannot recurse without
' end. The same file also clears the motor and VFD efficiency curves, nulls fixed fields of a
' comma-separated data string, walks a table of property definitions, and saves and restores the
' MD parameter list, where MakeTempJctTypeMDSettings must run before ResetJctTypeMDToTempSettings.
' Every routine reads shared per-configuration state in mvarPumpConfig, indexed 1 to
' mvarNumConfigs, along with the unit and type selectors PowerType, FlowType and PressureType.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class Pump


    ''' <summary>
    ''' With TerminateObject True both efficiency objects are released. Otherwise each is emptied in
    ''' place and left with one Y group and "None" units on both axes.
    ''' </summary>
    Public Sub ClearAllMotorAndVFDEffData(ByRef Optional TerminateObject As Boolean = False)
        If TerminateObject = True Then
            mvarMotorEfficiency = Nothing
            mvarVFDEfficiency = Nothing
        Else
            With mvarMotorEfficiency
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = "None"
                .YUnits(1) = "None"
            End With
            With mvarVFDEfficiency
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = "None"
                .YUnits(1) = "None"
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns a copy of InString with the "RDS" text removed and a fixed set of comma-separated
    ''' fields blanked. Fields after the pump configuration block sit at positions shifted by the
    ''' commas that the configurations add, so those positions are worked out at run time.
    ''' </summary>
    Public Function RemoveNonCustomData(ByRef InString As String) As String

        'remove any extra data from string

        If GlobalDeclarations.EXE_Mode Then
            ' In EXE mode any failing call is skipped and the routine goes on with the string as
            ' it stands. Outside EXE mode errors reach the caller.
            On Error Resume Next
        End If

        Dim AltString As String
        Dim ns As Integer
        Dim ncom As Integer
        Dim ipc As Integer

        AltString = InString
        ' The input is changed only through AltString, so InString itself is not reassigned, even
        ' though it is passed ByRef.
        AltString = CommonStrings.ReplaceStringWithString(AltString, "RDS", "", True)
        AltString = CommonStrings.NullFieldInString(AltString, 4, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        AltString = CommonStrings.NullFieldInString(AltString, 5, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        AltString = CommonStrings.NullFieldInString(AltString, 13, GlobalDeclarations.sepTypeEnum.SepTypeComma)

        ' ncom is the total number of commas in every configuration's BuildData(9999) output. Each
        ' of these commas pushes the later fields one position to the right.
        ncom = 0
        For ipc = 1 To mvarNumConfigs
            Dim PumpConfigString As String = mvarPumpConfig(ipc).BuildData(9999)
            ncom = ncom + CommonStrings.CountCharacterOccurence(PumpConfigString, ",")
        Next ipc

        ' Example: with two configurations that add 10 commas in all, fields 25 and 26 are blanked
        ' here.
        ns = 15 + ncom
        AltString = CommonStrings.NullFieldInString(AltString, ns, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        ns = 16 + ncom
        AltString = CommonStrings.NullFieldInString(AltString, ns, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        ' Each seal drag takes three fields. With ncom = 10 and NumSealDrags = 2, ns = 32 + 10 + 6
        ' - 1 = 47, so fields 47 to 50 are blanked.
        ns = 32 + ncom + NumSealDrags * 3 - 1
        AltString = CommonStrings.NullFieldInString(AltString, ns, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        AltString = CommonStrings.NullFieldInString(AltString, ns + 1, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        AltString = CommonStrings.NullFieldInString(AltString, ns + 2, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        AltString = CommonStrings.NullFieldInString(AltString, ns + 3, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        ' Same example: 46 + 10 + 6 - 1 - 5 gives field 56.
        ns = 46 + ncom + NumSealDrags * 3 - 1
        ns = ns - 5
        AltString = CommonStrings.NullFieldInString(AltString, ns, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        ' Same example: 25 + 10 + 6 - 1 = 40, so five fields, 40 to 44, are blanked.
        ns = 25 + ncom + NumSealDrags * 3 - 1
        AltString = CommonStrings.NullFieldInString(AltString, ns, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        AltString = CommonStrings.NullFieldInString(AltString, ns + 1, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        AltString = CommonStrings.NullFieldInString(AltString, ns + 2, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        AltString = CommonStrings.NullFieldInString(AltString, ns + 3, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        AltString = CommonStrings.NullFieldInString(AltString, ns + 4, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        ' Same example: 61 + 10 + 6 - 1 - 5 gives field 71, and the 91-based step below gives
        ' field 101.
        ns = 61
        ns = ns + ncom + NumSealDrags * 3 - 1
        ns = ns - 5
        AltString = CommonStrings.NullFieldInString(AltString, ns, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        ns = 91 + ncom + NumSealDrags * 3 - 1
        ns = ns - 5
        AltString = CommonStrings.NullFieldInString(AltString, ns, GlobalDeclarations.sepTypeEnum.SepTypeComma)
        RemoveNonCustomData = AltString

    End Function
    ''' <summary>
    ''' Works as an iterator over mvarPropDefString and mvarPropDefStatus. PrevLineNumber = -2
    ''' resets the table. Any other negative value counts the matches and returns the count in
    ''' PrevLineNumber. A value of zero or more returns the next match after that index and puts its
    ''' index back in PrevLineNumber, and it returns 0 with an empty string when no match is left.
    ''' Example: statuses (0,1,0) with ReturnStatus 0 give 1, then 3, then 0.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        '*  ReturnStatus = -1  Find first undefined string
        '*  ReturnStatus = -2  Initialize

        If GlobalDeclarations.EXE_Mode Then
            ' In EXE mode errors are skipped, so a bad index leaves the outputs as they were last
            ' set.
            On Error Resume Next
        End If

        ' Resetting leaves room for indexes 0 to 100. Entries are read from index 1.
        If PrevLineNumber = -2 Then
            'initialize
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(100)
            ReDim mvarPropDefStatus(100)

        Else
            'set status
            Dim st As Integer
            ' Counting mode starts at the first entry. Iteration mode resumes just after the index
            ' returned by the last call.
            If PrevLineNumber < 0 Then
                st = 1
            Else
                st = PrevLineNumber + 1
            End If
            ' Past the end, or with an empty table, both modes return 0. A count of zero therefore
            ' also comes back as 0.
            If st > mvarNumPropDefs Then
                PrevLineNumber = 0
                DefinedString = ""
            Else
                Dim tcnt As Integer = 0
                Dim i As Integer
                For i = st To mvarNumPropDefs
                    ' Comparisons bind before Or, so an entry matches when its status equals
                    ' ReturnStatus, and every entry matches when ReturnStatus is 2.
                    If mvarPropDefStatus(i) = ReturnStatus = True Or ReturnStatus = 2 Then
                        If PrevLineNumber < 0 Then
                            tcnt = tcnt + 1
                        Else
                            ' DefinitionOnly returns the bare definition text. Otherwise status 0
                            ' is shown as Undefined and any other status as Defined.
                            If DefinitionOnly = True Then
                                DefinedString = mvarPropDefString(i)
                            Else
                                If mvarPropDefStatus(i) = 0 Then
                                    DefinedString = mvarPropDefString(i) & " = " & "Undefined"
                                Else
                                    DefinedString = mvarPropDefString(i) & " = " & "Defined"
                                End If
                            End If
                            PrevLineNumber = i
                            Exit For
                        End If
                    Else
                        ' When the last entry does not match, iteration ends, so the caller gets 0
                        ' and an empty string and stops.
                        If i = mvarNumPropDefs And PrevLineNumber >= 0 Then
                            PrevLineNumber = 0
                            DefinedString = ""
                        End If
                    End If
                Next i
                ' Only counting mode reaches this with a negative value, so the match total
                ' replaces the input.
                If PrevLineNumber < 0 Then
                    PrevLineNumber = tcnt
                    DefinedString = ""
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Returns the efficiency as a percent at Flowrate for one configuration. An index outside 1 to
    ''' mvarNumConfigs gives 0. A configuration with no efficiency data gives 100. PowerType 0 reads
    ''' the efficiency curve directly. PowerType 1 derives the efficiency from power and head rise.
    ''' The result is clamped to 0 to 100 unless the Allow flags turn off either bound.
    ''' </summary>
    Public Function CalcEfficiency(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByRef Density As Single = -1, Optional ByVal AllowEfficiencyOver100 As Boolean = False, _
                                   Optional ByVal AllowEfficiencyZeroAndBelow As Boolean = False, Optional ByVal DoNotUseFourQuadrant As Boolean = True) As Double

        CalcEfficiency = 0

        Dim Power As Double
        Dim TotalHeadRise As Double
        Dim Flowrate1 As Double
        Dim WaterHorsepower As Double
        Dim MassFlowrate_lbm_s As Double
        Dim tDensity As Double
        Dim I As Integer
        Dim n As Integer
        Dim f As Single

        '*      CalcEfficiency = (WaterHorsepower / Horsepower) * 100
        '*      WaterHorsepower = 550 * (Q * Density * DH) / (144 * GC)
        '*      Q = Volumetric flowrate in CFS
        '*      Density = Water density in lb/ft^3
        '*      DH = Head rise in ft
        '*      GC = Gravitional constant in ft * lbm / sec^2 / lbf
        '*      Horsepower = Shaft horsepower in horsepower

        If Density < 0 Then
            ' A negative Density, which is the default, means no density was given, and 62.375 is
            ' used instead.
            tDensity = 62.375
        Else
            tDensity = Density
        End If

        If LocalConfig > 0 And LocalConfig <= mvarNumConfigs Then
            With mvarPumpConfig(LocalConfig)
                If .EfficiencyDataExists = True Then
                    Select Case PowerType
                        Case 0 'determine power from efficency data
                            Select Case .EffCurveFitType
                                Case 1 'coefficients are for curve fit
                                    ' Polynomial in flow. Example: constants (20, 3, -0.05) at
                                    ' flow 10 give 20 + 30 - 5 = 45 before the scaling below.
                                    For n = 0 To .NumEffCurveFitConsts - 1
                                        CalcEfficiency = CalcEfficiency + .EffCurveFitConstant(n) * Math.Pow(Flowrate, n)
                                    Next n
                                Case 2 'coefficients are for raw data
                                    Flowrate1 = Flowrate
                                    ' When the data set is not found or has fewer than two points,
                                    ' the value stays 0 and is reported as 0 efficiency.
                                    I = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
                                    If I > 0 Then
                                        If ComponentData.RawDataManager(I).NumDataPoints > 1 Then
                                            With ComponentData.RawDataManager(I)
                                                CalcEfficiency = .GetInterpolatedValue(Flowrate1, 3, True, False, 0)
                                            End With
                                        End If
                                    End If
                            End Select
                            ' The curve value is scaled by Convert_To_Decimal(PowerUnits) and by
                            ' 100, so that it falls on the same percent scale as the clamp below.
                            CalcEfficiency = CalcEfficiency * Convert_To_Decimal(PowerUnits) * 100.0#
                        ' CalcPower is called here only when PowerType is 1. In that case it reads
                        ' the power curve and does not call back into this function.
                        Case 1 'determine efficiency from head rise and power data
                            Power = CalcPower(LocalConfig, Flowrate, tDensity)
                            TotalHeadRise = CalcHeadRise(LocalConfig, Flowrate, tDensity, 1)
                            If PressureType = 0 Then
                                ' Head rise is converted to feet only when PressureType is 0.
                                TotalHeadRise = TotalHeadRise * Convert_To_Feet(PressureUnits)
                            End If
                            Select Case FlowType
                                Case 0 'V
                                    ' Flowrate1 holds a mass flow in lbm/s. Volumetric flow is
                                    ' converted to CFS and multiplied by the density, and mass
                                    ' flow is converted directly.
                                    Flowrate1 = Flowrate * Convert_To_CFS(FlowUnits) * CDbl(tDensity)
                                Case 1 'M
                                    Flowrate1 = Flowrate * Convert_To_lbm_s(FlowUnits, -1)
                            End Select
                            Power = Power * Convert_To_Btu_p_s(PowerUnits) / 0.00128506746
                            If Power > 0.0# Then
                                ' Efficiency is 100 times head times mass flow, divided by the
                                ' converted power. A power of zero or below gives 0 and avoids
                                ' dividing by zero.
                                WaterHorsepower = 100.0# * TotalHeadRise * Flowrate1 'This is WaterHP/wP
                                CalcEfficiency = WaterHorsepower / Power
                            Else
                                CalcEfficiency = 0.0#
                            End If
                    End Select
                Else
                    CalcEfficiency = 100.0#
                End If
            End With
        End If
        If CalcEfficiency < 0 And AllowEfficiencyZeroAndBelow = False Then
            CalcEfficiency = 0
        End If
        ' Example: 104.2 becomes 100 unless AllowEfficiencyOver100 is set.
        If CalcEfficiency > 100.0# And AllowEfficiencyOver100 = False Then
            CalcEfficiency = 100.0#
        End If

    End Function
    ''' <summary>
    ''' Returns the density that the pump curve refers to. A pump with no parent junction gets
    ''' 62.375. Otherwise the junction's CurveRefDensitySolver is used when it is positive, and
    ''' getDensity(0) when it is not. The junction is looked up by the absolute value of
    ''' ParentJctIndex, so a negative index points to the same junction as the positive one.
    ''' </summary>
    Public Function GetCurveRefDensity()
        'to be used for Pumps and Variable Pumps to get the reference density used to generate the pump curve
        If ParentJctIndex = 0 Then
            Return 62.375 'if the parent junction is not defined (i.e. this is a pump definition) then return the default density
        ElseIf GlobalDeclarations.JctObj(Math.Abs(ParentJctIndex)).CurveRefDensitySolver <= 0 Then
            Return getDensity(0)
        Else
            Return GlobalDeclarations.JctObj(Math.Abs(ParentJctIndex)).CurveRefDensitySolver
        End If
    End Function

    ''' <summary>
    ''' Returns the power at Flowrate for one configuration, and never less than 0. Because Flowrate
    ''' is ByRef, a negative value is set to zero in the caller's variable as well. An index outside
    ''' 1 to mvarNumConfigs gives 0.
    ''' </summary>
    Public Function CalcPower(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByRef Density As Single = -1) As Double

        Dim fDensity As Single
        Dim i As Integer
        Dim nm As Integer
        Dim fEff As Single
        Dim TotalHeadRise As Single
        Dim Flowrate1 As Single
        Dim PowerType_Local As Integer

        'always run this section assuming English units for TDH = ft and for Q = CFS


        If Flowrate < 0 Then Flowrate = 0.0#

        If Density < 0 Then
            fDensity = 62.375
        Else
            fDensity = Density
        End If

        CalcPower = 0.0#

        If LocalConfig > 0 And LocalConfig <= mvarNumConfigs Then
            With mvarPumpConfig(LocalConfig)
                ' With no efficiency data the power is always built from head rise at a fixed 100
                ' percent efficiency, whatever PowerType says.
                If .EfficiencyDataExists = False Then
                    fEff = 100.0#
                    PowerType_Local = 0
                Else
                    PowerType_Local = PowerType
                End If

                Select Case PowerType_Local
                    Case 0 'determine power from head rise and efficiency
                        ' fEff starts at 0 on every call, so it is nonzero here only when the
                        ' no-data branch has set it. The CalcEfficiency call then runs with
                        ' PowerType 0 and does not call CalcPower.
                        If fEff = 0.0# Then
                            fEff = CalcEfficiency(LocalConfig, Flowrate, fDensity)
                        End If
                        Dim WaterHorsepower As Single

                        Select Case FlowType
                            Case 0 'V
                                ' WaterHorsepower holds a mass flow in lbm/s at this point. The
                                ' head and efficiency are applied two lines below.
                                WaterHorsepower = CSng(Flowrate * Convert_To_CFS(FlowUnits) * fDensity)
                            Case 1 'M
                                WaterHorsepower = CSng(Flowrate * Convert_To_lbm_s(FlowUnits, -1))
                        End Select

                        TotalHeadRise = CalcHeadRise(LocalConfig, Flowrate, fDensity, 1)
                        If PressureType = 0 Then TotalHeadRise = TotalHeadRise * Convert_To_Feet(PressureUnits)
                        ' Example: a head of 100 ft, a mass flow of 10 lbm/s and an efficiency of
                        ' 50 give 100 × 10 / 50 = 20. An efficiency of zero leaves the power at 0.
                        If fEff > 0.0# Then CalcPower = TotalHeadRise * WaterHorsepower / fEff

                    Case 1 'use power curve data

                        ' With PowerType 1 the EffCurveFit constants or the raw data hold power
                        ' values, either as a polynomial in flow or as values read from the data
                        ' set.
                        Select Case .EffCurveFitType
                            Case 1 'coefficients are for curve fit
                                For nm = 0 To .NumEffCurveFitConsts - 1
                                    CalcPower = CalcPower + .EffCurveFitConstant(nm) * Math.Pow(Flowrate, nm)
                                Next nm
                            Case 2 'coefficients are for raw data
                                Flowrate1 = Flowrate
                                i = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
                                If i > 0 Then
                                    If ComponentData.RawDataManager(i).NumDataPoints > 1 Then
                                        With ComponentData.RawDataManager(i)
                                            CalcPower = .GetInterpolatedValue(Flowrate1, 3, True, False, 0)
                                        End With
                                    End If
                                End If
                        End Select

                End Select
            End With
        End If

        If CalcPower < 0 Then
            CalcPower = 0.0#
        End If

    End Function
    Public Function CalcPowerSolverUnits(ByVal LocalConfig As Integer, ByVal MassFlowOnePump As Double, Optional ByVal UseKnownSpeed As Boolean = False, _
                                         Optional ByVal KnownSpeed As Double = Double.NaN, Optional ByVal ForceUseOfStandardPumpCurve As Boolean = False) As Double
    End Function
    Public Function CalcPowerSolverUnits_DEAD(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByVal DoNotUseFourQuadrant As Boolean = True) As Double

    End Function


    ''' <summary>
    ''' Sets mvarBEP_Flow, mvarBEP_DH and mvarMaxEfficiency, and returns the maximum efficiency
    ''' through MaxEfficiency. A user BEP flow with units takes priority. Raw efficiency data use
    ''' the flow at the largest value in column 3. Otherwise a golden-section search runs over 0 to
    ''' an upper flow bound. Several cases leave all three values at zero.
    ''' </summary>
    Public Sub UpdateBEP(ByRef LocalConfig As Integer, Optional ByVal MaxFlow As Double = 0.0#, Optional ByRef Density As Single = -1, Optional ByRef MaxEfficiency As Single = 0)

        Dim i As Integer
        Dim I1 As Integer

        Dim a As Double
        Dim b As Double
        Dim c As Double
        Dim d As Double
        Dim E1 As Double
        Dim E2 As Double
        Dim c1 As Double
        Dim c2 As Double
        Dim tMDensity As Single
        Dim n1 As Integer

        ' The results are reset first, so every early exit below reports a BEP of zero.
        mvarBEP_Flow = 0.0#
        mvarBEP_DH = 0.0#
        mvarMaxEfficiency = 0.0#

        If LocalConfig > 0 Then mvarPumpConfig(LocalConfig).UpdateCheckForDataExist()

        If Density < 0 Then
            ' When no density is passed, the curve reference density is used, so efficiency and
            ' head are worked out on the curve's own basis.
            tMDensity = GetCurveRefDensity()
        Else
            tMDensity = Density
        End If

        If LocalConfig > 0 And LocalConfig <= mvarNumConfigs Then
            With mvarPumpConfig(LocalConfig)
                ' A BEP flow entered with units is used as given, and only the efficiency and head
                ' at that flow are computed.
                If CommonStrings.UnitsExist(.BEPUserUnits) Then
                    mvarBEP_Flow = .BEPUser
                    MaxEfficiency = CSng(CalcEfficiency(LocalConfig, mvarBEP_Flow, tMDensity))
                    mvarMaxEfficiency = MaxEfficiency
                    mvarBEP_DH = CalcHeadRise(LocalConfig, mvarBEP_Flow, tMDensity, 1)
                Else
                    ' No efficiency data, or PowerType 1 with LoadFlag set, leaves the BEP at
                    ' zero.
                    If .EfficiencyDataExists = False Then
                    Else
                        If PowerType = 1 And LoadFlag = True Then
                        Else
                            If PowerType = 0 And .EffCurveFitType = 2 Then
                                I1 = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
                                If I1 > 0 Then
                                    If ComponentData.RawDataManager(I1).NumDataPoints > 1 Then
                                        ' The flow at the peak of column 3 in the raw data set
                                        ' becomes the BEP, and it is also stored as BEPCalc.
                                        mvarBEP_Flow = CDbl(ComponentData.RawDataManager(I1).GetIndependentAtMaxValue(3))
                                        .BEPCalc = CSng(mvarBEP_Flow)
                                        MaxEfficiency = CSng(CalcEfficiency(LocalConfig, mvarBEP_Flow, tMDensity))
                                        mvarMaxEfficiency = MaxEfficiency
                                        mvarBEP_DH = CalcHeadRise(LocalConfig, mvarBEP_Flow, tMDensity, 1)
                                    End If
                                End If
                            Else
                                Dim fVal() As Single
                                If .EffCurveFitType = 1 Then
                                    ' The upper bound comes from the head curve constants
                                    ' (CurveFitConstant), not from the efficiency constants.
                                    ReDim fVal(.NumCurveFitConsts)
                                    For i = 0 To .NumCurveFitConsts - 1
                                        fVal(i) = .CurveFitConstant(i)
                                    Next i
                                    If MaxFlow = 0.0# Then
                                        ' The upper bound is used only when the caller gave no
                                        ' MaxFlow. When no positive zero of the curve is found,
                                        ' MaxGraphX is used if it is set, and 50 if it is not.
                                        MaxFlow = CommonNumbers.FindPumpCurveZero(fVal, .NumCurveFitConsts)
                                        If MaxFlow <= 0.0# Then
                                            'by default, use the max of the graph x-axis value, if it is set
                                            If .MaxGraphX > 0 Then
                                                MaxFlow = .MaxGraphX
                                            Else
                                                MaxFlow = 50.0#
                                            End If
                                        End If
                                    End If
                                Else
                                    I1 = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
                                    If I1 > 0 Then
                                        With ComponentData.RawDataManager(I1)
                                            If .NumDataPoints > 1 Then
                                                ' For raw data the last X value always replaces
                                                ' MaxFlow, even one the caller passed, provided the
                                                ' set has at least two points.
                                                MaxFlow = .XValue(.NumDataPoints)
                                            End If
                                        End With
                                    End If
                                End If
                                ' A positive RunoutFlow caps the search range, so the BEP cannot
                                ' fall beyond runout.
                                If .RunoutFlow > 0 Then
                                    'constrain MaxFlow to be less than the runout flow
                                    If MaxFlow > .RunoutFlow Then
                                        MaxFlow = .RunoutFlow
                                    End If
                                End If
                                MaxEfficiency = 0
                                Dim tAppName As String = ""
                                ' When GetAppNumber returns 6 and the density is exactly 62.375,
                                ' the search is skipped. The BEP flow then stays 0, and the head
                                ' at zero flow is stored.
                                If Common_Mod.GetAppNumber(tAppName) = 6 AndAlso tMDensity = 62.375 Then
                                Else
                                    'Use golden section search

                                    If MaxFlow > 0.0# Then
                                        a = 0.0#
                                        b = MaxFlow
                                        i = 0
                                        ' c is the golden ratio, about 1.618. Each step probes at
                                        ' about 38.2 and 61.8 percent of the current interval [a,
                                        ' b].
                                        c = (System.Math.Sqrt(5) + 1) / 2

                                        ' Stops when the interval is no wider than 0.0001 ×
                                        ' MaxFlow. The interval shrinks by a factor of about 0.618
                                        ' each step, so about 20 steps, with two efficiency calls
                                        ' each, reach that width from [0, MaxFlow].
                                        Do While Math.Abs(b - a) > 0.0001 * MaxFlow
                                            d = b - (b - a) / c
                                            E1 = a + (b - a) / c

                                            c1 = CalcEfficiency(LocalConfig, d, tMDensity)
                                            c2 = CalcEfficiency(LocalConfig, E1, tMDensity)

                                            ' The search treats efficiency as having one peak. A
                                            ' higher value at the lower probe d drops the range
                                            ' above E1, and otherwise the range below d is
                                            ' dropped. Example on [0, 100]: d = 38.2 and E1 =
                                            ' 61.8.
                                            If c1 > c2 Then
                                                b = E1
                                            ElseIf c1 = 100.0# And c2 = 100.0# Then
                                                a = d
                                                b = E1
                                                MaxEfficiency = 100
                                            Else
                                                a = d
                                            End If
                                            i = i + 1
                                            ' A cap of 10000 steps ends the loop even if the width
                                            ' test is never met.
                                            If i > 10000 Then Exit Do
                                        Loop
                                        ' The midpoint of the final interval is taken as the BEP
                                        ' flow.
                                        mvarBEP_Flow = (b + a) / 2
                                        'Efficency could be 100 for the no-effeciency case
                                        If MaxEfficiency <> 100 Then MaxEfficiency = CalcEfficiency(LocalConfig, mvarBEP_Flow, tMDensity)
                                    End If
                                End If
                                ' BEPCalc and mvarBEP_DH are set even when MaxFlow was not
                                ' positive. In that case the values are for zero flow.
                                .BEPCalc = CSng(mvarBEP_Flow)
                                mvarMaxEfficiency = MaxEfficiency
                                mvarBEP_DH = CalcHeadRise(LocalConfig, mvarBEP_Flow, tMDensity, 1)
                            End If
                        End If
                    End If
                End If
            End With
        End If


    End Sub

    ''' <summary>
    ''' With ClearTempOnly set, only the saved copy is dropped. Otherwise the live MD parameter list
    ''' is rebuilt from the copy that MakeTempJctTypeMDSettings saved, so that routine must run
    ''' before this one.
    ''' </summary>
    Public Sub ResetJctTypeMDToTempSettings(ByRef Optional ClearTempOnly As Boolean = False)

        Dim i As Integer

        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        If ClearTempOnly = True Then
            'Clear temp settings
            mvarMDStore = Nothing
        Else
            ClearAllJctTypeMDParams()
            With mvarMDStore
                For i = 1 To .NumElements
                    ' Each saved item is applied again through SetJctTypeMDParam with True, in the
                    ' order it was saved.
                    SetJctTypeMDParam(.Item(i), True)
                Next i
            End With
        End If

    End Sub


    ''' <summary>
    ''' Replaces any earlier saved copy with a new DynamicArray that holds parameters 1 to
    ''' mvarNumMDParameters in their current order.
    ''' </summary>
    Public Sub MakeTempJctTypeMDSettings()

        Dim i As Integer

        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        mvarMDStore = Nothing
        mvarMDStore = New DynamicArray
        For i = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(i), -1)
        Next i

    End Sub


    ''' <summary>
    ''' Empties the MD parameter list. The array keeps indexes 0 and 1, while the count shows that
    ''' no entries are in use.
    ''' </summary>
    Public Sub ClearAllJctTypeMDParams()

        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)

    End Sub


    ''' <summary>
    ''' Copies the pump junction type's MD parameter list from the global object into this pump. The
    ''' array is sized to the count, and entries 1 to count are filled, while index 0 is not used.
    ''' </summary>
    Public Sub TransferMDSettings()

        Dim i As Integer

        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        With GlobalDeclarations.AllJctTypeObj.JPump
            mvarNumMDParameters = .NumMDParams
            ReDim mvarMDParameters(mvarNumMDParameters)
            For i = 1 To mvarNumMDParameters
                mvarMDParameters(i) = .MDParam(i)
            Next i
        End With

    End Sub



End Class
