' Scans every pump junction after a solution and posts warnings through MessageManager when a
' result falls outside the pump's limits. The checks cover NPSH or NPSP shortfall, inlet static
' pressure below the pipe's vp value for submerged pumps, flow outside the POR band around BEP or
' outside the AOR flow limits, negative pressure rise on fixed-flow pumps, runout flow exceeded,
' reverse flow, a closed integral check valve, and viscosity effects on centrifugal pumps. Each
' check has a steady branch that reads the current solution (PipeObj, InOutJctPress, DP_Jct) and a
' transient branch that fetches a per-step series through GetPumpSumOutputVarsTimeRange and then
' either scans the sampled steps or reduces the series with GetMaxMin2D. Scratch variables such as
' Num, MsgStrings, PumpTimeTextA and DummyStr are shared between the checks and are reassigned
' before each use.
Imports System.Runtime.InteropServices
Imports System.Math

Partial Module SolveMod

    ''' <summary>
    ''' Returns nothing; its only effect is the messages it adds. It reads solved values, so it is
    ''' only meaningful once the network has results for the current analysis type.
    ''' </summary>
    Private Sub ChkPumpResults()

        Dim PipeOutputFlow() As Double, PumpHead() As Double, PumpEngHead() As Double, PipeHead() As Double
        Dim PumpRunoutFlow() As Double
        Dim MsgStrings As List(Of String)
        Dim KJ As Integer, KJC As Integer
        Dim PI As Integer
        Dim NPSHA As Single, NPSHR As Single
        Dim PressureUnit As String
        Dim PumpTimeTextA As String
        Dim RemoveTime As Boolean
        Dim StartTime As Double
        Dim PumpVaporPress As Single
        Dim RunoutFlow As Double
        Dim DummyStr As String, MaxTime As Double
        Dim ITime As Integer

        Dim MOT, I, SkipVar As Integer
        Dim AvgBEP As Double

        Dim BEPPerMax As Single
        Dim BEPPer As Single, PumpNomSpeed As Single
        Dim MaxBEPPer As Single, PumpPORFlow As Single, PumpPORHead As Single
        Dim PumpOutputFlow As Single
        Dim Num As Integer
        Dim FlowMax As Single, FlowMin As Single
        Dim FlowHead As Single
        Dim dp As Single

        Dim A1 As Single, B1 As Single
        Dim Q0 As Single, H0 As Single, N0 As Single
        Dim MaxViscoCorrection As Single, CurViscoCorrection As Single
        Dim CurA1 As Single, CurB1 As Single, CurC1 As Single, CD As Single
        Dim PORIntervals As Integer, SpeedInterval As Single, MaxVisDP As Single, VisDP As Single
        Dim PumpHeadPOR() As Double

        Dim Qv As Single, Hv As Single, FlowVar As Integer, aorOutputArray(,) As Double
        Dim massflowArray(,) As Double, DPHArray(,) As Double

        ' PressureUnit is only used in the suction-type NPSH check when G is zero, where the
        ' pump's own pressure units are not applied.
        PressureUnit = GetDPUnits()


        ' Junctions are visited in row order, with JctIndexFromRow turning each row 1..MaxJctIndex
        ' into the JctObj index, so messages for several pumps come out in that order.
        For PI = 1 To MaxJctIndex

            KJC = JctIndexFromRow(PI)
            '*****************************************
            'Pumps added to the network
            With JctObj(KJC)
                ' A junction that is not a pump, or has a nonzero SpecialCondition, skips every
                ' check below, including the viscosity check at the end.
                If .JctType = eComponentType.Pump And .SpecialCondition = 0 Then
                    ' Inside this block a leading dot refers to the pump object, except within the
                    ' nested With blocks on PumpConfig(CurrentConfig), where it refers to the
                    ' current configuration.
                    With .JPump
                        'Check to see if there is enough available NPSH and adequate vapor pressure...
                        If NPSHDataExists(KJC) = True And VaporDataExists(JctObj(KJC).FluidIndex) = True And String.IsNullOrEmpty(JctObj(KJC).JctClosedBy) Then
                            ' Steady runs compute both values directly; transient runs instead
                            ' read the stored NPSHA and NPSHR series for this pump.
                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                NPSHA = CalcNPSHA(KJC)
                                NPSHR = CalcNPSHR(KJC)
                            Else
                                ' Item lists are filled from index 1: ReDim(1) gives slots 0 and 1
                                ' and only slot 1 holds the junction, with 1 passed as the first
                                ' argument of GetPumpSumOutputVarsTimeRange.
                                Dim NPSHJA() As Integer
                                ReDim NPSHJA(1)
                                NPSHJA(1) = KJC

                                Dim aorOutputArray1(,) As Double
                                ReDim PumpHead(1)

                                ' The output array has one row for the single item and a column
                                ' for every time step from 0 to TotalTimeSteps.
                                ReDim aorOutputArray1(1, TransientControl.TotalTimeSteps)
                                Call GetPumpSumOutputVarsTimeRange(1, NPSHJA, aorOutputArray1, pumpsumOutputEnum.pumpsumNPSHA, "", 1, False, False)

                                Dim aorRQDOutputArray(,) As Double
                                ReDim aorRQDOutputArray(1, TransientControl.TotalTimeSteps)
                                Call GetPumpSumOutputVarsTimeRange(1, NPSHJA, aorRQDOutputArray, pumpsumOutputEnum.pumpsumNPSHR, "", 1, False, False)

                                ' Only every Frequency-th step is sampled; with 100 steps and
                                ' Frequency 10 that is steps 0, 10, ... 100. The loop stops at the
                                ' first step where available is below required, so those two
                                ' values are the ones reported; if no step fails, the last sampled
                                ' pair is kept and the comparison below finds no shortfall in it.
                                For ITime = 0 To TransientControl.TotalTimeSteps Step TransientControl.Frequency
                                    NPSHA = aorOutputArray1(1, ITime)
                                    NPSHR = aorRQDOutputArray(1, ITime)
                                    If NPSHA < NPSHR Then Exit For
                                Next
                            End If

                            'Low NPSH Alarm
                            Select Case .PressureType
                                Case Pump.prestypeEnum.Pp_Suction
                                    ' With nonzero G the values are treated as heads in feet and
                                    ' scaled into the pump's pressure units; with G equal to zero
                                    ' the values are instead converted as pressures into the
                                    ' program's DP units.
                                    If G <> 0 Then
                                        'Converting to NPSH to feet NOTE: H=NPSP*2.31/Rho...
                                        NPSHA = Convert_From_Feet(.PressureUnits) * NPSHA
                                        NPSHR = Convert_From_Feet(.PressureUnits) * NPSHR
                                        ' The comparison is repeated after conversion because the
                                        ' values are now in the units that will be shown in the
                                        ' message.
                                        If NPSHA < NPSHR Then
                                            MsgStrings = New List(Of String)
                                            MsgStrings.Add(JctObj(KJC).NumberAndName)
                                            ' The message entries are the junction name, then the
                                            ' required value, then the available value, each
                                            ' followed by its unit text.
                                            MsgStrings.Add(FormattedNumber(NPSHR, NPSHR, NPSHR, OutputData.Digits) & " " & .PressureUnits.Trim)
                                            MsgStrings.Add(FormattedNumber(NPSHA, Abs(NPSHA), Abs(NPSHA), OutputData.Digits) & " " & .PressureUnits.Trim)
                                            ' The last argument False posts this warning as a
                                            ' non-stacked message.
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpInsufficientNPSH, MsgStrings,
                                            JctObj(KJC).Number, False)
                                        End If
                                    Else
                                        ' An empty source unit is passed to ConvertPressure, so
                                        ' the conversion starts from whatever unit that function
                                        ' treats as its default.
                                        NPSHA = ConvertPressure(NPSHA, "", PressureUnit)
                                        NPSHR = ConvertPressure(NPSHR, "", PressureUnit)
                                        If NPSHA < NPSHR Then
                                            MsgStrings = New List(Of String)
                                            MsgStrings.Add(JctObj(KJC).NumberAndName)
                                            MsgStrings.Add(FormattedNumber(NPSHR, NPSHR, NPSHR, OutputData.Digits) & " " & PressureUnit.Trim)
                                            MsgStrings.Add(FormattedNumber(NPSHA, Abs(NPSHA), Abs(NPSHA), OutputData.Digits) & " " & PressureUnit.Trim)
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpInsufficientNPSP, MsgStrings,
                                            JctObj(KJC).Number, False)
                                        End If
                                    End If

                                ' Differential-type pumps always take the head-to-pressure route,
                                ' whatever the value of G.
                                Case Pump.prestypeEnum.Pp_Differential
                                    ' Num is the pump's pipe index, whose properties HToP uses for
                                    ' the head-to-pressure conversion.
                                    Num = JctObj(KJC).PipeIndex

                                    'Converting to NPSP to feet NOTE: H=NPSP*2.31/Rho...
                                    NPSHA = NPSHA * HToP(Num, G)
                                    ' Both values are scaled by the same factor, so their order is
                                    ' kept before they are converted into the pump's pressure
                                    ' units.
                                    NPSHR = NPSHR * HToP(Num, G)
                                    NPSHA = ConvertPressure(NPSHA, "", .PressureUnits)
                                    NPSHR = ConvertPressure(NPSHR, "", .PressureUnits)
                                    If NPSHA < NPSHR Then
                                        MsgStrings = New List(Of String)
                                        MsgStrings.Add(JctObj(KJC).NumberAndName)
                                        MsgStrings.Add(FormattedNumber(NPSHR, NPSHR, NPSHR, OutputData.Digits) & " " & .PressureUnits.Trim)
                                        MsgStrings.Add(FormattedNumber(NPSHA, Abs(NPSHA), Abs(NPSHA), OutputData.Digits) & " " & .PressureUnits.Trim)
                                        ' No stacked argument is passed here, unlike the
                                        ' suction-type messages above.
                                        MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpInsufficientNPSP, MsgStrings,
                                        JctObj(KJC).Number)
                                    End If

                            End Select
                        End If

                        '************************************************************
                        'This code checks to see that the inlet pressure of the pump is greater than
                        'the vapor pressure for submerged pumps.

                        If JctObj(KJC).JPump.SubmergedPump Then
                            ' The Boolean result is stored in a Single, so the flag is nonzero
                            ' only for a submerged pump whose fluid has vapor data; every other
                            ' pump gets 0 and skips the submergence check.
                            PumpVaporPress = VaporDataExists(JctObj(KJC).FluidIndex)
                        Else
                            PumpVaporPress = 0
                        End If

                        ' The submergence check also needs the pump to be open, the same condition
                        ' the NPSH check uses.
                        If PumpVaporPress And String.IsNullOrEmpty(JctObj(KJC).JctClosedBy) Then  'Submergence Check ...
                            Dim InitInletStaticPress As Double
                            Dim PipeInitPressIn As Single
                            Dim LE As Single
                            Dim MaxPipeIndex, TimeIndex As Integer
                            Dim PipeInletPressureArray(,) As Double

                            Num = JctObj(KJC).PipeIndex
                            ' The pipe's vp value is the threshold that the inlet static pressure
                            ' is compared against, in both analysis types.
                            PipeInitPressIn = PipeObj(Num).vp
                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                ' Steady runs use the single solved inlet static pressure of the
                                ' junction.
                                InitInletStaticPress = InOutJctPress(KJC, 1)
                            Else
                                Dim PumpInletStaticPressureArray(,) As Double
                                Dim JctArray() As Integer

                                ReDim JctArray(1)
                                JctArray(1) = KJC

                                ReDim PumpInletStaticPressureArray(1, TransientControl.TotalTimeSteps)
                                ' The inlet static pressure series is fetched for every step, with
                                ' -1 passed for the two trailing arguments.
                                Call GetPumpSumOutputVarsTimeRange(1, JctArray, PumpInletStaticPressureArray, pumpsumOutputEnum.pumpsumPStaticIn, "", 1, False, False,
                                                               -1, -1)


                                ' The starting value comes from GetSpecialOutputFlags(3, False)
                                ' and is kept when no sampled step falls below the threshold.
                                InitInletStaticPress = GetSpecialOutputFlags(3, False)

                                ' The scan stops at the first sampled step below the threshold and
                                ' keeps that pressure and its time text in PumpTimeTextA for the
                                ' message.
                                For TimeIndex = 0 To TransientControl.TotalTimeSteps Step TransientControl.Frequency
                                    If PumpInletStaticPressureArray(1, TimeIndex) < PipeInitPressIn Then
                                        InitInletStaticPress = PumpInletStaticPressureArray(1, TimeIndex)
                                        PumpTimeTextA = FORMOutput.CurrentTimeText(TimeIndex)
                                        Exit For
                                    End If
                                Next
                            End If

                            ' A warning needs the pressure below the threshold and also above
                            ' GetSpecialOutputFlags(0, True), the same lower bound applied to the
                            ' BEP value and the pump DP below.
                            If InitInletStaticPress < PipeInitPressIn AndAlso InitInletStaticPress > GetSpecialOutputFlags(0, True) Then

                                Dim ErrMsg As List(Of String), Stacked As Boolean

                                ErrMsg = New List(Of String)
                                Stacked = False
                                ErrMsg.Add(JctObj(KJC).NumberAndName)
                                ErrMsg.Add(CommonNumbers.FormattedNumber(InitInletStaticPress, Abs(InitInletStaticPress), Abs(InitInletStaticPress), OutputData.Digits))
                                ' The unit shown is the preferred unit entry, not the pump's own
                                ' pressure units.
                                ErrMsg.Add(ParameterData.PreferredUnits(6).Trim)
                                ' Only the XTS transient type adds the time text, and only then is
                                ' the message posted as stacked.
                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                    ErrMsg.Add(AddParen(PumpTimeTextA & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat), False))
                                    Stacked = True
                                End If
                                MessageManager.addMessage(MessageMgr.messageTypeEnum.JctInletStaticPressureLowerVapor, ErrMsg, JctObj(KJC).Number, Stacked)
                            End If
                        End If 'if PumpVaporPress


                        'Only check pumps protected with a POR curve
                        If .PumpType = Pump.ptypeEnum.Protected Then
                            ' Num is reset to the pump's pipe, which the steady POR and AOR flow
                            ' calculations below read.
                            Num = JctObj(KJC).PipeIndex
                            ' From here a leading dot refers to the pump's current configuration,
                            ' which holds the POR and AOR limits.
                            With .PumpConfig(.CurrentConfig)
                                ' A negative PORSourceType skips the POR band check; the AOR flow
                                ' check below runs either way.
                                If .PORSourceType >= 0 Then


                                    BEPPer = JctObj(KJC).JPump.GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.None) 'bep of 0 can be returned if setting file value is bad

                                    ' Requiring a nonzero BEP also guarantees the percentage below
                                    ' never divides by zero.
                                    If BEPPer > GetSpecialOutputFlags(0, True) And BEPPer <> 0 Then 'no BEP set No POR Check

                                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                            If String.IsNullOrEmpty(JctObj(KJC).JctClosedBy) Then

                                                'Steady state
                                                PumpOutputFlow = PipeObj(Num).OutputFlowPipe / PipeObj(Num).rho
                                                ' Flow as a percent of BEP: a flow of 80 with a BEP
                                                ' of 100 gives 80, which passes a band of 70 to 120,
                                                ' while 65 would raise the below-POR message.
                                                MaxBEPPer = PumpOutputFlow / BEPPer * 100
                                                ' The message list is built before the range test
                                                ' and is only posted when the percentage is outside
                                                ' the band.
                                                MsgStrings = New List(Of String)
                                                MsgStrings.Add(JctObj(KJC).NumberAndName)
                                                MsgStrings.Add(FormattedNumber(MaxBEPPer, MaxBEPPer, MaxBEPPer, OutputData.Digits))
                                                If MaxBEPPer < .PORLower Then
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctBEPBelowPORRange, MsgStrings,
                                                                                JctObj(KJC).Number)
                                                ElseIf MaxBEPPer > .PORUpper Then
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctBEPAbovePORRange, MsgStrings,
                                                                                JctObj(KJC).Number)
                                                End If

                                            End If
                                        Else
                                            Dim pumpBEPArray(,) As Double, ItemArray() As Integer, PumpTimeText As String

                                            ReDim ItemArray(1)
                                            ItemArray(1) = KJC

                                            ReDim pumpBEPArray(1, TransientControl.TotalTimeSteps)
                                            ' The percent-of-BEP series is fetched for each step
                                            ' of this single pump.
                                            Call GetPumpSumOutputVarsTimeRange(1, ItemArray, pumpBEPArray, pumpsumOutputEnum.pumpsumPctBEP, "", 1, False, False, -1, -1)

                                            'Transient
                                            For ITime = 0 To TransientControl.TotalTimeSteps Step TransientControl.Frequency
                                                ' The stored series is scaled by 100, so 0.65
                                                ' becomes 65 and is compared with PORLower and
                                                ' PORUpper on the same percent scale as the steady
                                                ' branch.
                                                MaxBEPPer = pumpBEPArray(1, ITime) * 100
                                                MsgStrings = New List(Of String)
                                                MsgStrings.Add(JctObj(KJC).NumberAndName)
                                                MsgStrings.Add(FormattedNumber(MaxBEPPer, MaxBEPPer, MaxBEPPer, OutputData.Digits))
                                                MsgStrings.Add(FORMOutput.CurrentTimeText(ITime))
                                                ' MsgStrings(2) is the third entry, the time text;
                                                ' the unit text is only appended when
                                                ' TimeFormatIndex is 0.
                                                If OutputData.TimeFormatIndex = 0 Then
                                                    MsgStrings(2) = MsgStrings(2) & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat)
                                                End If
                                                If MaxBEPPer < .PORLower Then
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctBEPBelowPORRange, MsgStrings,
                                                                                JctObj(KJC).Number, True)
                                                    ' Only the first sampled step outside the band is
                                                    ' reported for a pump, as a stacked message.
                                                    Exit For
                                                ElseIf MaxBEPPer > .PORUpper Then
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctBEPAbovePORRange, MsgStrings,
                                                                                JctObj(KJC).Number, True)
                                                    Exit For
                                                End If
                                            Next ITime
                                        End If

                                    End If
                                End If

                                'If AOR point units are specified, check to see if falls within range
                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                    ' The AOR check only runs when the configuration has AOR flow
                                    ' units set.
                                    If UnitsExist(.AORFlowUnits) Then
                                        'POR checking (steady)
                                        'flow will always need to be converted
                                        Select Case JctObj(KJC).JPump.FlowType
                                            ' Volume-flow pumps divide the pipe's output flow by
                                            ' density and convert from cubic feet per second, as
                                            ' Convert_From_CFS implies, into the AOR units.
                                            Case Pump.pumpflowType.PumpFlowVolume
                                                PumpOutputFlow = PipeObj(Num).OutputFlowPipe /
                                                    PipeObj(Num).rho * Convert_From_CFS(.AORFlowUnits)
                                            ' Mass-flow pumps convert the pipe's output flow
                                            ' directly from lbm/s into the AOR units.
                                            Case Pump.pumpflowType.PumpFlowMass
                                                PumpOutputFlow = PipeObj(Num).OutputFlowPipe _
                                                    * Convert_from_lbm_s(.AORFlowUnits)
                                        End Select

                                        ' A limit of zero or less turns that side of the check
                                        ' off. The low limit is tested first, so at most one AOR
                                        ' message is posted per pump; with limits 50 and 200, a
                                        ' flow of 40 raises the below-AOR message.
                                        If .AORLowFlowFullSpeed > 0 And PumpOutputFlow < .AORLowFlowFullSpeed Then
                                            MsgStrings = New List(Of String)
                                            MsgStrings.Add(JctObj(KJC).NumberAndName)
                                            MsgStrings.Add(FormattedNumber(PumpOutputFlow, PumpOutputFlow, PumpOutputFlow, OutputData.Digits) & " " & .AORFlowUnits)
                                            MsgStrings.Add(FormattedNumber(.AORLowFlowFullSpeed, .AORLowFlowFullSpeed, .AORLowFlowFullSpeed, OutputData.Digits) & " " & .AORFlowUnits)
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowBelowAORRange, MsgStrings,
                                                JctObj(KJC).Number)
                                        ElseIf .AORHighFlowFullSpeed > 0 And PumpOutputFlow > .AORHighFlowFullSpeed Then
                                            MsgStrings = New List(Of String)
                                            MsgStrings.Add(JctObj(KJC).NumberAndName)
                                            MsgStrings.Add(FormattedNumber(PumpOutputFlow, PumpOutputFlow, PumpOutputFlow, OutputData.Digits) & " " & .AORFlowUnits)
                                            MsgStrings.Add(FormattedNumber(.AORHighFlowFullSpeed, .AORHighFlowFullSpeed, .AORHighFlowFullSpeed, OutputData.Digits) & " " & .AORFlowUnits)
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowAboveAORRange, MsgStrings,
                                                JctObj(KJC).Number)
                                        End If
                                    End If
                                Else
                                    'POR checking (transient)
                                    If UnitsExist(.AORFlowUnits) Then
                                        Dim JctArray() As Integer
                                        ReDim JctArray(1)
                                        JctArray(1) = KJC

                                        Dim flowArray(,) As Double
                                        ReDim flowArray(1, TransientControl.TotalTimeSteps)
                                        Select Case JctObj(KJC).JPump.FlowType
                                            Case Pump.pumpflowType.PumpFlowVolume
                                                ' The AOR units are passed to the fetch, so the
                                                ' series comes back already in the units of the
                                                ' limits and needs no conversion in the loop.
                                                Call GetPumpSumOutputVarsTimeRange(1, JctArray, flowArray, pumpsumOutputEnum.pumpsumVolumeFlow, .AORFlowUnits, 1, False, True, -1, -1)
                                            Case Pump.pumpflowType.PumpFlowMass
                                                Call GetPumpSumOutputVarsTimeRange(1, JctArray, flowArray, pumpsumOutputEnum.pumpsumMassFlow, .AORFlowUnits, 1, False, True, -1, -1)
                                        End Select

                                        'run through (on trans) and check
                                        For ITime = 0 To TransientControl.TotalTimeSteps Step TransientControl.Frequency
                                            ' Each sampled step is compared with the same
                                            ' full-speed limits used in the steady check.
                                            PumpOutputFlow = flowArray(1, ITime)

                                            If .AORLowFlowFullSpeed > 0 And PumpOutputFlow < .AORLowFlowFullSpeed Then
                                                MsgStrings = New List(Of String)
                                                MsgStrings.Add(JctObj(KJC).NumberAndName)
                                                MsgStrings.Add(FormattedNumber(PumpOutputFlow, PumpOutputFlow, PumpOutputFlow, OutputData.Digits) & " " & .AORFlowUnits)
                                                MsgStrings.Add(FormattedNumber(.AORLowFlowFullSpeed, .AORLowFlowFullSpeed, .AORLowFlowFullSpeed, OutputData.Digits) & " " & .AORFlowUnits)
                                                ' The time text is the fourth entry, MsgStrings(3),
                                                ' and gets its unit text only when TimeFormatIndex
                                                ' is 0.
                                                MsgStrings.Add(FORMOutput.CurrentTimeText(ITime))
                                                If OutputData.TimeFormatIndex = 0 Then
                                                    MsgStrings(3) = MsgStrings(3) & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat)
                                                End If
                                                ' This message is posted without a stacked argument,
                                                ' unlike the transient POR messages.
                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowBelowAORRange, MsgStrings,
                                                    JctObj(KJC).Number)
                                                ' Only the first sampled step outside the AOR limits
                                                ' is reported for a pump.
                                                Exit For
                                            ElseIf .AORHighFlowFullSpeed > 0 And PumpOutputFlow > .AORHighFlowFullSpeed Then
                                                MsgStrings = New List(Of String)
                                                MsgStrings.Add(JctObj(KJC).NumberAndName)
                                                MsgStrings.Add(FormattedNumber(PumpOutputFlow, PumpOutputFlow, PumpOutputFlow, OutputData.Digits) & " " & .AORFlowUnits)
                                                MsgStrings.Add(FormattedNumber(.AORHighFlowFullSpeed, .AORHighFlowFullSpeed, .AORHighFlowFullSpeed, OutputData.Digits) & " " & .AORFlowUnits)
                                                MsgStrings.Add(FORMOutput.CurrentTimeText(ITime))
                                                If OutputData.TimeFormatIndex = 0 Then
                                                    MsgStrings(3) = MsgStrings(3) & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat)
                                                End If
                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowAboveAORRange, MsgStrings,
                                                    JctObj(KJC).Number)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If
                            End With
                        End If

                        '**********************************************************************
                        'This code checks to see if any pump results are negative.  If this is the
                        'case,  The user is notified...
                        If JctObj(KJC).JPump.IsFixedFlowPump Then

                            ' Each analysis-type branch leaves in dp the pump pressure difference
                            ' that the test below checks for a negative value.
                            Select Case FORMMDI.AnalysisType
                                Case analysisTypeEnum.analysisTypeSteady
                                    ' The pump's pressure difference is the negated junction DP
                                    ' plus its hydrostatic part, so a pump that loses pressure
                                    ' gives a negative dp.
                                    dp = -DP_Jct(KJC) + DP_JctHydro(KJC)


                                Case analysisTypeEnum.analysisTypeTransientXTS

                                    Dim minmaxOutputArray(,) As Double
                                    Dim ItemArray() As Integer, itemidx As Integer, maxVal As Double, ItemTime As String

                                    ReDim ItemArray(1)
                                    ItemArray(1) = KJC

                                    ReDim minmaxOutputArray(1, TransientControl.TotalTimeSteps)
                                    ' The pump DP series is fetched for every step of this single
                                    ' pump.
                                    Call GetPumpSumOutputVarsTimeRange(1, ItemArray, minmaxOutputArray, pumpsumOutputEnum.pumpsumDP, "", 1, False, False, -1, -1)

                                    Dim objType As ComponentData.objtypesEnum = ComponentData.objtypesEnum.objtypePumpSummary
                                    itemidx = 1   'DP is 1, volFlow is 2
                                    maxVal = 0
                                    ItemTime = ""
                                    ' GetMaxMin2D writes into its ByRef arguments; dp receives the
                                    ' value tested below and DummyStr the time text shown in the
                                    ' message.
                                    Call GetMaxMin2D(minmaxOutputArray, objType, itemidx, maxVal, dp, ItemTime, DummyStr)

                            End Select


                            ' A negative dp only raises the warning when it is above the
                            ' GetSpecialOutputFlags(0, True) bound.
                            If dp < 0 And dp > GetSpecialOutputFlags(0, True) Then
                                Dim Stacked As Boolean = False
                                Dim msg As List(Of String) = New List(Of String)
                                msg.Add(JctObj(KJC).NumberAndName)
                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                    Stacked = True
                                    ' DummyStr holds the time text from the GetMaxMin2D call
                                    ' above.
                                    msg.Add(AddParen(DummyStr & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat), False))
                                End If
                                'so messages for a burst/junction-status change are stacked
                                MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpAddedNegPressure, msg, JctObj(KJC).Number, Stacked)
                            End If

                        End If

                        ' Num is reset again to the pump's pipe for the runout and reverse-flow
                        ' checks.
                        Num = JctObj(KJC).PipeIndex

                        ' When CurrentConfig is 0, the runout, reverse-flow and integral check
                        ' valve checks are all skipped.
                        If .CurrentConfig > 0 Then
                            'Runout flow check
                            With .PumpConfig(.CurrentConfig)
                                ' The runout check only runs when the configuration has runout
                                ' flow units set.
                                If UnitsExist(.RunoutFlowUnits) Then
                                    ' The flag starts True and any step over the runout flow sets
                                    ' it False.
                                    Dim RunoutFlowCheck As Boolean = True
                                    Select Case FORMMDI.AnalysisType
                                        Case analysisTypeEnum.analysisTypeSteady
                                            'Get the current pump speed
                                            PumpNomSpeed = GetPumpSpeed(KJC, False)
                                            ' The runout flow is taken at the pump's current
                                            ' speed, so a slower pump gets its own limit.
                                            RunoutFlow = GetRunoutFlow(KJC, PumpNomSpeed)

                                            'Check to see if the pump exceeded the RunoutFlow
                                            If JctObj(KJC).JPump.NumPumps > 1 Then
                                                ' With several pumps the output flow is shared
                                                ' evenly: 300 across 3 pumps is 100 each, which
                                                ' fails a runout flow of 90.
                                                If PipeObj(Num).OutputFlowPipe / JctObj(KJC).JPump.NumPumps > RunoutFlow Then
                                                    RunoutFlowCheck = False
                                                End If
                                            Else
                                                If PipeObj(Num).OutputFlowPipe > RunoutFlow Then
                                                    RunoutFlowCheck = False
                                                End If
                                            End If
                                        Case analysisTypeEnum.analysisTypeTransientXTS
                                            Dim PumpRPMArray(,) As Double
                                            Dim ItemArray() As Integer
                                            ReDim ItemArray(1)
                                            ItemArray(1) = KJC
                                            ReDim PumpHead(1)
                                            ReDim PumpRPMArray(1, TransientControl.TotalTimeSteps)
                                            ' Speed and mass flow series are fetched for the same
                                            ' steps, so each step's flow is compared with the
                                            ' runout flow at that step's speed.
                                            Call GetPumpSumOutputVarsTimeRange(1, ItemArray, PumpRPMArray, pumpsumOutputEnum.pumpsumSpeed, "", 1, False, False,
                                             -1, -1)
                                            Dim PipeMassFlowArray(,) As Double

                                            ReDim PipeMassFlowArray(1, TransientControl.TotalTimeSteps)

                                            Call GetPumpSumOutputVarsTimeRange(1, ItemArray, PipeMassFlowArray, pumpsumOutputEnum.pumpsumMassFlow, "", 1, False, False,
                                        -1, -1)
                                            ' There is no early exit here. PumpTimeTextA ends as
                                            ' the last exceeding step, and PumpNomSpeed as the
                                            ' speed at the last sampled step, which the message
                                            ' below uses. As in the steady check, the mass flow
                                            ' is divided evenly across NumPumps.
                                            For ITime = 0 To TransientControl.TotalTimeSteps Step TransientControl.Frequency
                                                PumpNomSpeed = PumpRPMArray(1, ITime)
                                                RunoutFlow = GetRunoutFlow(KJC, PumpNomSpeed)
                                                If PipeMassFlowArray(1, ITime) / Max(JctObj(KJC).JPump.NumPumps, 1) > RunoutFlow Then
                                                    RunoutFlowCheck = False
                                                    PumpTimeTextA = FORMOutput.CurrentTimeText(ITime)
                                                End If
                                            Next

                                    End Select


                                    ' The runout value shown is rebuilt from the configuration's
                                    ' RunoutFlow times speed times impeller ratio, so a RunoutFlow
                                    ' of 500 with speed 0.9 and ratio 1 is shown as 450.
                                    If RunoutFlowCheck = False Then
                                        'Pump exceeded the RunoutFlow, generate error
                                        RunoutFlow = .RunoutFlow * PumpNomSpeed * JctObj(KJC).JPump.ImpellerRatio
                                        Dim Stacked As Boolean = False
                                        MsgStrings = New List(Of String)
                                        MsgStrings.Add(JctObj(KJC).NumberAndName)
                                        ' The shown value is labeled with the configuration's
                                        ' runout flow units.
                                        MsgStrings.Add(FormattedNumber(RunoutFlow, RunoutFlow, RunoutFlow, OutputData.Digits) & " " & .RunoutFlowUnits)
                                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                            Stacked = True
                                            ' PumpTimeTextA here is the time text set by the
                                            ' transient runout loop.
                                            MsgStrings.Add(AddParen(PumpTimeTextA & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat), False))
                                        End If
                                        'so messages for a burst/junction-status change are stacked
                                        MessageManager.addMessage(MessageMgr.messageTypeEnum.JctExceededRunoutFlow,
                                                                MsgStrings, JctObj(KJC).Number, Stacked)
                                    End If
                                End If

                                'Reverse Flow Head
                                Dim PumpPipeOutputFlow As Boolean, RevFlowHead As Single
                                ' RevFlowHead holds the value GetMaxMin2D returns from the
                                ' transient mass flow series; it stays 0 in steady runs.
                                RevFlowHead = 0
                                ' The flag starts True and is cleared when the flow is found to be
                                ' negative.
                                PumpPipeOutputFlow = True

                                Select Case FORMMDI.AnalysisType
                                    Case analysisTypeEnum.analysisTypeSteady
                                        ' In a steady run, a negative output flow in the pump's
                                        ' pipe means reverse flow.
                                        If PipeObj(Num).OutputFlowPipe < 0 Then PumpPipeOutputFlow = False
                                    Case analysisTypeEnum.analysisTypeTransientXTS

                                        Dim aorOutputArray2(,) As Double, maxMinObjType As ComponentData.objtypesEnum, maxMinItem As Integer
                                        Dim maxMinVal As Double, ItemTime2 As String
                                        Dim ItemArray() As Integer
                                        ReDim ItemArray(1)
                                        ItemArray(1) = KJC
                                        ReDim aorOutputArray2(1, TransientControl.TotalTimeSteps)
                                        ' The mass flow series is reduced with GetMaxMin2D, and
                                        ' the value written into RevFlowHead decides whether
                                        ' reverse flow occurred.
                                        Call GetPumpSumOutputVarsTimeRange(1, ItemArray, aorOutputArray2, pumpsumOutputEnum.pumpsumMassFlow, "", 1, False, False, -1, -1)
                                        maxMinObjType = ComponentData.objtypesEnum.objtypePumpSummary
                                        maxMinItem = 1
                                        maxMinVal = Nothing
                                        ItemTime2 = ""
                                        Call GetMaxMin2D(aorOutputArray2, maxMinObjType, maxMinItem, maxMinVal, RevFlowHead, ItemTime2, DummyStr)

                                        ' A negative value from the series means flow went
                                        ' backward at some step.
                                        If RevFlowHead < 0 Then PumpPipeOutputFlow = False
                                End Select

                                If Not PumpPipeOutputFlow Then
                                    Dim Stacked As Boolean = False
                                    MsgStrings = New List(Of String)
                                    MsgStrings.Add(JctObj(KJC).NumberAndName)
                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                        Stacked = True
                                        ' DummyStr holds the time text from the mass flow
                                        ' GetMaxMin2D call just above.
                                        MsgStrings.Add(AddParen(DummyStr & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat), False))
                                    End If
                                    ' The warning names the junction and is stacked only in XTS
                                    ' transient runs.
                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctRevFlowHeadUncalculated, MsgStrings, JctObj(KJC).Number, Stacked)
                                End If

                                'Only Bring up Pump Alarm if there is an integrated check valve and the junction state is closed
                                If JctObj(KJC).JPump.IntegralCheckValve Then
                                    ' Closed is only a flag for this check; in steady runs it
                                    ' mirrors the junction state.
                                    Dim Closed As Boolean = False
                                    Select Case FORMMDI.AnalysisType
                                        Case analysisTypeEnum.analysisTypeSteady
                                            ' Steady runs use the junction's solved state, so the
                                            ' warning only appears when that state is Closed.
                                            If JctObj(KJC).GetJctState = jctstatusEnum.jctstatusClosed Then Closed = True
                                            If Closed Then
                                                MsgStrings = New List(Of String)
                                                MsgStrings.Add(JctObj(KJC).NumberAndName(False, 1, False))
                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpChkValveClose, MsgStrings, JctObj(KJC).Number, False)
                                            End If
                                        Case analysisTypeEnum.analysisTypeTransientXTS
                                            'Get junction backflow arrays
                                            ReDim DPHArray(KJC, TransientControl.TotalTimeSteps)
                                            ' Only the row for KJC is filled here, and it is the
                                            ' row GetMaxMin2D reads through itemidx.
                                            Call GetJctOutputVarsTimeRange(DPHArray, 62, "", KJC)
                                            Dim objType As ComponentData.objtypesEnum = ComponentData.objtypesEnum.objtypeJct
                                            Dim itemidx As Integer = KJC
                                            Dim maxVal, DPHVal As Double, ItemTime2 As String
                                            maxVal = Nothing
                                            DPHVal = Nothing
                                            ItemTime2 = ""
                                            ' maxVal receives the value tested below and ItemTime2
                                            ' its time text for the message.
                                            Call GetMaxMin2D(DPHArray, objType, itemidx, maxVal, DPHVal, ItemTime2, DummyStr)
                                            Closed = False
                                            ' Any positive value in the series counts as the valve
                                            ' having closed at some step.
                                            If maxVal > 0 Then
                                                Closed = True
                                                MsgStrings = New List(Of String)
                                                MsgStrings.Add(JctObj(KJC).NumberAndName(False, 1, False))
                                                MsgStrings.Add(AddParen(ItemTime2 & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat), False))
                                                ' The transient warning carries the time text and is
                                                ' posted as stacked.
                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpChkValveClose, MsgStrings, JctObj(KJC).Number, True)
                                            End If
                                    End Select
                                End If
                            End With
                        End If
                    End With


                    'no sense of even looking at this if there is a fluid associated with the pump
                    If ((JctObj(KJC).JPump.PumpCategory = Pump.pumpcatEnum.Centrifugal) And
                        (JctObj(KJC).JPump.PumpType = Pump.ptypeEnum.Protected) And
                        (Not JctObj(KJC).JPump.ViscosityCorrection) And
                        (SlurryMode() <> slurrymodeEnum.slurrymodeSettling) And
                        Not IsWater(KJC)) Then

                        'Use ANSI/HI 9.6.7-2010
                        Num = JctObj(KJC).PipeIndex
                        ' FlowMax is the solved flow through the pump's pipe in gal/min. If the
                        ' pump has no efficiency data, FlowMin takes this same flow and FlowHead
                        ' is the solved pump DP turned into head with PToH.
                        FlowMax = PipeObj(Num).OutputFlowPipe / PipeObj(Num).rho * Convert_From_CFS("gal/min")

                        'Has the pump head and flow been manually set to generate its performance curve?
                        If JctObj(KJC).JPump.EfficiencyDataExists(0) Then
                            ' For mass-flow pumps the BEP flow goes to lbm/s, is divided by
                            ' density to give cubic feet per second, then goes to gal/min.
                            If JctObj(KJC).JPump.FlowType = Pump.pumpflowType.PumpFlowMass Then
                                FlowMin = JctObj(KJC).JPump.BEP_Flow * Convert_To_lbm_s(JctObj(KJC).JPump.FlowUnits) /
                                    PipeObj(Num).rho * Convert_From_CFS("gal/min")
                            Else
                                ' For volume-flow pumps the BEP flow goes to cubic feet per second
                                ' and then to gal/min.
                                FlowMin = JctObj(KJC).JPump.BEP_Flow * Convert_To_CFS(JctObj(KJC).JPump.FlowUnits) *
                                     Convert_From_CFS("gal/min") 'Need to convert BEP_flow (measured in JctObj(KJC).JPump.FlowUnits) to cfs first
                            End If
                            ' Suction-type BEP head is converted to feet; other pressure types use
                            ' BEP_DH as stored.
                            If JctObj(KJC).JPump.PressureType = Pump.prestypeEnum.Pp_Suction Then
                                FlowHead = JctObj(KJC).JPump.BEP_DH * Convert_To_Feet(JctObj(KJC).JPump.PressureUnits)
                            Else
                                FlowHead = JctObj(KJC).JPump.BEP_DH
                            End If

                        Else
                            'Use the solution in the system
                            FlowMin = FlowMax
                            'Get head across the pump
                            dp = -DP_Jct(KJC) + DP_JctHydro(KJC)

                            'Get head for flow
                            FlowHead = dp * PToH(Num, G)
                        End If

                        ' With a rated speed the viscosity constants are computed once at that
                        ' speed; otherwise three trial speeds are tried and the worst result is
                        ' kept.
                        If JctObj(KJC).JPump.RatedSpeed > 0 Then
                            'calc viscous data
                            MaxVisDP = 0
                            ' GetViscosityConstants writes A1, B1, CurViscoCorrection and CD; only
                            ' the first three feed the deviation check.
                            GetViscosityConstants(FlowMax, FlowMin, FlowHead, PipeViscosity(Num),
                                                    PipeObj(Num).rho, JctObj(KJC).JPump.RatedSpeed, A1, B1, CurViscoCorrection, CD)
                            'Update current values
                            VisDP = Abs(1.0 - A1)
                            ' MaxVisDP keeps the largest distance of any factor from 1.
                            If VisDP > MaxVisDP Then MaxVisDP = VisDP
                            VisDP = Abs(1.0 - B1)
                            If VisDP > MaxVisDP Then MaxVisDP = VisDP
                            VisDP = Abs(1.0 - CurViscoCorrection)
                            If VisDP > MaxVisDP Then MaxVisDP = VisDP
                        Else
                            'pump speed is a min of 900 rpm.  calc at different speeds and get max val
                            'calc viscous data
                            SpeedInterval = 900
                            ' MaxVisDP starts at 0 so the largest deviation across all three
                            ' speeds is kept.
                            MaxVisDP = 0
                            ' The three trial speeds are 900, 1800 and 3600, since SpeedInterval
                            ' doubles after each pass.
                            For I = 1 To 3
                                GetViscosityConstants(FlowMax, FlowMin, FlowHead, PipeViscosity(Num),
                                                     PipeObj(Num).rho, SpeedInterval, A1, B1, CurViscoCorrection, CD)
                                'Update current values
                                VisDP = Abs(1.0 - A1)
                                If VisDP > MaxVisDP Then MaxVisDP = VisDP
                                VisDP = Abs(1.0 - B1)
                                If VisDP > MaxVisDP Then MaxVisDP = VisDP
                                VisDP = Abs(1.0 - CurViscoCorrection)
                                If VisDP > MaxVisDP Then MaxVisDP = VisDP
                                SpeedInterval = SpeedInterval * 2
                            Next

                        End If

                        ' The warning fires when any factor differs from 1 by more than 0.03: A1
                        ' of 0.96 gives 0.04 and warns, while 0.98, 0.99 and 1.01 give at most
                        ' 0.02 and do not.
                        If MaxVisDP > 0.03 Then
                            MsgStrings = New List(Of String)
                            MsgStrings.Add(JctObj(KJC).NumberAndName(False, 1, False))
                            ' The viscosity warning is added without a stacked argument and does
                            ' not depend on the analysis type.
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpAffectedByVisc, MsgStrings, JctObj(KJC).Number)
                        End If
                    End If

                End If
            End With
        Next
    End Sub
End Module
