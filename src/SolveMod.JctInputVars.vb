' Partial module holding solver-side junction helpers: a crude-oil friction factor correlation for
' a pipe, the flow-balance residual vector for the network equations, a control-valve loss
' coefficient back-calculated from current flows, and routines that turn junction results into
' report values and text. FVector reads pressures and resistances from the shared JctObj,
' SolverLegObj and PipeObj arrays, and writes relief-valve flows back into JctObj as a side
' effect. The output helpers first resolve a junction index from a tag or an output row, then
' format the value. They fall back to a not-available string when no junction is found. String
' comparisons here are case-insensitive under Option Compare Text.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Module SolveMod
	
	''' <summary>
	''' Returns a friction factor for the pipe from a crude-oil correlation. It computes a group NRe
	''' from flow, diameter and kinematic viscosity, picks a friction term FrtIn from one of three
	''' ranges, and turns that into a total pressure drop over the pipe length. It then inverts dP =
	''' f·(L/D)·rho·V²/(2g) to express the drop as a friction factor. Both ByRef arguments are left
	''' unchanged.
	''' </summary>
	Private Function fMITCrude(ByRef PipeIndex As Integer, ByRef mdot As Double) As Single
		
		Dim IDFeet As Single
		Dim NRe As Single
		Dim VSOL As Single
		Dim FrtIn As Single
		Dim Vol As Single
		Dim F As Single
		Dim Term2 As Single
		Dim CStoke As Single
		
		' With no flow the velocity below is zero and the final division would fail, so a neutral
		' factor of 1 is returned.
		If mdot = 0 Then
			fMITCrude = 1
			Exit Function
		End If
		
		With PipeObj(PipeIndex)
			' Mean velocity from mass flow, density and the solver-reduced flow area; it is used
			' only in the final conversion.
			Vol = mdot / .rho / .Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
			
			' The diameter in feet divided by one twelfth gives the diameter in inches for the
			' correlation.
			IDFeet = .IDFeet(GlobalDeclarations.diaChangeEnum.diaSolverReduced) / 0.08333333
			
			' Volumetric flow per parallel pipe in the correlation's own units; dividing by
			' NumParallelPipes gives each branch an equal share.
			VSOL = mdot / .rho / 0.0015595627777777777 / PipeObj(PipeIndex).NumParallelPipes * 24
			
			CStoke = Pump_Mod.Convert_to_CStoke(.mu, .rho)
			' NRe grows with flow and falls with diameter and viscosity; the breakpoints 0.135 and
			' 0.4 below choose the friction expression.
			NRe = 0.0119 * VSOL / IDFeet / CStoke
			
			' In the low range FrtIn is inversely proportional to NRe, so NRe = 0.1 gives 0.0207.
			If NRe <= 0.135 Then
				FrtIn = 0.00207 * (1 / NRe)
			ElseIf NRe > 0.4 Then
				' High-range power law; at NRe = 0.4 it gives about 0.010965, the FrtInHigh value
				' used by the transition.
				FrtIn = 0.0018 + 0.00662 * System.Math.Pow(1 / NRe, 0.355)
			Else
				'linear transition between the low and high range friction values
				Dim FrtInLow As Single = 0.015333333
				' FrtInLow equals 0.00207/0.135 and FrtInHigh equals the high-range formula at
				' 0.4, so the line joins both ends without a jump.
				Dim FrtInHigh As Single = 0.010964878

				' Slope over the 0.265 span between the breakpoints (0.4 − 0.135) is about
				' −0.016485, and b1 comes to about 0.017559. At NRe = 0.2675 this yields roughly
				' 0.013149.
				Dim a1 As Single = (FrtInHigh - FrtInLow) / 0.265
				Dim b1 As Single = FrtInHigh - (a1 * 0.4)
				FrtIn = a1 * NRe + b1

			End If
			' Drop per mile grows with FrtIn, the square of flow and density relative to 62.375,
			' and falls with the fifth power of the diameter in inches.
			Term2 = 0.241 * FrtIn * Math.Pow(VSOL, 2.0) * (.rho / 62.375) / Math.Pow(IDFeet, 5.0)
			' Scales the per-mile drop to the pipe's total length at 5280 feet per mile.
			F = Term2 * .LengthTotalFeet / 5280
			' Backs out the factor from the total drop using g = 32.17404 (the same gravity
			' fallback as GetJctGradeLine), the reduced diameter in feet, total length, density
			' and squared velocity.
			fMITCrude = 2 * F / 0.0069444438888889 * 32.17404 * .IDFeet(GlobalDeclarations.diaChangeEnum.diaSolverReduced) / .LengthTotalFeet / .rho / Math.Pow(Vol, 2.0)
		End With
		
	End Function
	
	
    ''' <summary>
    ''' Builds the mass-balance residual for each solver equation. For the junction tied to equation
    ''' k, it sums the signed flows of all its legs plus any spray, relief-valve or fixed junction
    ''' flow. A balanced junction gives an entry of zero.
    ''' </summary>
    Private Sub FVector(ByRef FVctr() As Double)

        Dim JctLeg As Integer
        Dim JctIndex As Integer
        Dim JctCount As Integer
        Dim LegIndex As Integer
        Dim dP As Double
        Dim OtherJctIndex As Integer

        ' ReDim discards earlier contents; entries run from 1 to NEQNS, so element 0 stays zero.
        ReDim FVctr(NEQNS)

        For JctCount = 1 To NEQNS
            ' JctNumOfEqn maps an equation number to the junction it balances.
            JctIndex = JctNumOfEqn(JctCount)
            FVctr(JctCount) = 0

            For JctLeg = 1 To JctObj(JctIndex).NumLegsAtJct
                LegIndex = JctObj(JctIndex).LegsAtJct(JctLeg)

                With SolverLegObj(LegIndex)
                    ' Variable legs take their flow from the pressure difference across them,
                    ' while fixed-flow legs add their set flow with the leg's sign.
                    If .LegType = SolverLegObject.legtypeEnum.legtypeVariable Then
                        'Variable leg junction

                        If JctObj(JctIndex).LegsAtJctSigned(JctLeg) > 0 Then
                            'This junction ITSELF has a positive leg at the junction
                            OtherJctIndex = .FirstJctIndex

                            ' For a positive leg the far end is the leg's first junction and the
                            ' leg's added pressure increases the difference. The negative case
                            ' uses the last junction and subtracts it instead.
                            dP = JctObj(OtherJctIndex).OutputPressureStag - JctObj(JctIndex).OutputPressureStag + .dPAddLeg()

                        Else
                            'This junction has a negative leg at the junction
                            OtherJctIndex = .LastJctIndex

                            dP = JctObj(OtherJctIndex).OutputPressureStag - JctObj(JctIndex).OutputPressureStag - .dPAddLeg()
                        End If

                        If .LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                            dP = 0
                        End If

                        ' Inverts dP = RLeg·m·|m| to a signed flow: dP = 400 with RLeg = 4 adds
                        ' 10, and dP = −400 adds −10.
                        FVctr(JctCount) = FVctr(JctCount) + System.Math.Sign(dP) * System.Math.Sqrt(System.Math.Abs(dP) / .RLeg)

                    Else
                        'Fixed flow leg. At most one for now. note that a fixed flow below 1 lb/s triggers EPS to occur

                        FVctr(JctCount) = FVctr(JctCount) + System.Math.Sign(JctObj(JctIndex).LegsAtJctSigned(JctLeg)) * .FlowLeg
                    End If
                    'continue with next leg
                End With
            Next JctLeg

            ' Open spray and pressure-regulating relief junctions add a flow driven by exit
            ' pressure minus junction pressure, and all other types add their fixed FlowJct. A
            ' closed spray or relief junction adds nothing, not even FlowJct.
            Select Case JctObj(JctIndex).JctType
                Case ComponentData.JunctionType.jtSPRAY
                    If SprayJctIsOpen(JctIndex) And JctObj(JctIndex).JSpray.RSpray <> 0 Then

                        dP = P_Exit(JctIndex) - JctObj(JctIndex).OutputPressureStag
                        ' Flow through the spray resistance, signed by whether the exit pressure
                        ' is above or below the junction pressure.
                        FVctr(JctCount) = FVctr(JctCount) + System.Math.Sign(dP) * System.Math.Sqrt(System.Math.Abs(dP / JctObj(JctIndex).JSpray.RSpray))
                    End If

                Case ComponentData.JunctionType.jtRELIEF_VALVE
                    If JctObj(JctIndex).JReliefValve.ValveType = ComponentData.ReliefValveType.rvtPRESSURE_REGULATING And ReliefValveJctIsOpen(JctIndex) And JctObj(JctIndex).JReliefValve.RSpray <> 0 Then

                        'check if pressure is below set pressure and ramp flow just above
                        '  set pressure forces it to reduce flow to get to set pressure

                        dP = P_Exit(JctIndex) - JctObj(JctIndex).OutputPressureStag
                        ' The relief flow is stored on the valve and persists after this call. It
                        ' has the opposite sign to the spray formula and is subtracted, so both
                        ' terms enter the balance with the same sense.
                        JctObj(JctIndex).JReliefValve.MDotSpray = -System.Math.Sign(dP) * System.Math.Sqrt(System.Math.Abs(dP / JctObj(JctIndex).JReliefValve.RSpray))
                        FVctr(JctCount) = FVctr(JctCount) - JctObj(JctIndex).JReliefValve.MDotSpray
                    End If
                Case Else
                    ' Fixed flow specified at the junction itself.
                    FVctr(JctCount) = FVctr(JctCount) + JctObj(JctIndex).FlowJct
            End Select
        Next JctCount
    End Sub

    ''' <summary>
    ''' Back-calculates a loss coefficient for a flow-regulating junction from its current state;
    ''' other junction types return 0. The PRV, PSV and FCV cases divide their control pressure drop
    ''' by the forward pipe's flow squared and scale it by 2·g·rho·A², inverting dP =
    ''' K·m²/(2·g·rho·A²) up to the shared constant 0.0069444438888889.
    ''' </summary>
    Private Function GetCtrlVlvKValue(ByRef JctIndex As Integer, Optional ByVal ForceNewtonian As Boolean = False) As Single


        If JctObj(JctIndex).JctType <> ComponentData.JunctionType.jtFlowRegulating Then
            Return 0
        End If

        Dim ValvePipeIndexFor As Integer
        Dim ValvePipeIndexRev As Integer
        Dim PipeLegIndex As Integer
        Dim RValveFor As Single
        Dim RValveRev As Single
        Dim CVDP As Single
        Dim RRev As Single

        ValvePipeIndexFor = 0
        ValvePipeIndexRev = 0

        With JctObj(JctIndex)
            ' The first two pipe slots are sorted by sign into forward (positive) and reverse
            ' (negative) pipes. If both have the same sign, slot 2 wins, and an index left at 0
            ' refers to element 0 of PipeObj.
            If .PipeIndexSigned(1) > 0 Then
                ValvePipeIndexFor = .PipeIndex(1)
            ElseIf .PipeIndexSigned(1) < 0 Then
                ValvePipeIndexRev = .PipeIndex(1)
            End If

            If .PipeIndexSigned(2) > 0 Then
                ValvePipeIndexFor = .PipeIndex(2)
            ElseIf .PipeIndexSigned(2) < 0 Then
                ValvePipeIndexRev = .PipeIndex(2)
            End If
        End With

        ' Each control branch requires nonzero forward flow because that flow is squared in the
        ' denominator; at zero flow control falls through to the RJct branch.
        If JctIsPRV(JctIndex) And PipeObj(ValvePipeIndexFor).OutputFlowPipe <> 0.0# Then
            CVDP = DP_PRV(JctIndex) / PipeObj(ValvePipeIndexFor).OutputFlowPipe ^ 2 * (2 * PipeObj(ValvePipeIndexFor).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) ^ 2 * PipeObj(ValvePipeIndexFor).rho * 32.17404) / 0.0069444438888889

        ElseIf JctIsPSV(JctIndex) And PipeObj(ValvePipeIndexFor).OutputFlowPipe <> 0.0# Then


            ' The PSV drop is evaluated for the junction's negative leg: leg 1 if it is negative,
            ' otherwise leg 2.
            If JctObj(JctIndex).LegsAtJctSigned(1) < 0 Then
                PipeLegIndex = JctObj(JctIndex).LegsAtJct(1)
            Else
                PipeLegIndex = JctObj(JctIndex).LegsAtJct(2)
            End If

            CVDP = 2 * DP_PSV(JctIndex, PipeLegIndex) * (PipeObj(ValvePipeIndexFor).rho * PipeObj(ValvePipeIndexFor).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) ^ 2) / PipeObj(ValvePipeIndexFor).OutputFlowPipe ^ 2 * 32.17404 / 0.0069444438888889

        ElseIf JctIsFCV(JctIndex) And PipeObj(ValvePipeIndexFor).OutputFlowPipe <> 0.0# Then
            CVDP = 2 * DP_FCV_or_PumpFlow(JctIndex, False) * (PipeObj(ValvePipeIndexFor).rho * PipeObj(ValvePipeIndexFor).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) ^ 2) / PipeObj(ValvePipeIndexFor).OutputFlowPipe ^ 2 * 32.17404 / 0.0069444438888889

        Else
            ' Without an active control mode, CVDP and RValveRev are passed to RJct for the
            ' forward and reverse pipes with a zero second flow, and the result is their sum.
            RValveFor = RJct(JctIndex, ValvePipeIndexFor, PipeObj(ValvePipeIndexFor).OutputFlowPipe, 0.0#, -1, CVDP, False, ForceNewtonian)
            RRev = RJct(JctIndex, ValvePipeIndexRev, PipeObj(ValvePipeIndexRev).OutputFlowPipe, 0.0#, -1, RValveRev, False, ForceNewtonian)
            CVDP = CVDP + RValveRev
        End If

        GetCtrlVlvKValue = CVDP

    End Function

    ''' <summary>
    ''' Chooses units for pressure-drop values from whichever related output column is in use. The
    ''' order is junction output 6, then pipe output 18, then pipe output 22, else the preferred DP
    ''' unit. A used parameter is signalled by −1, the Visual Basic True value.
    ''' </summary>
    Friend Function GetDPUnits() As String
        If IsJctOutputParameterUsed(6) = -1 Then
            GetDPUnits = GetOutputUnitsForType(ComponentData.objtypesEnum.objtypeJct, 6)
        ElseIf IsPipeOutputParameterUsed(18) = -1 Then
            GetDPUnits = GetOutputUnitsForType(ComponentData.objtypesEnum.objtypePipe, 18)
        ElseIf IsPipeOutputParameterUsed(22) = -1 Then
            GetDPUnits = GetOutputUnitsForType(ComponentData.objtypesEnum.objtypePipe, 22)
        Else
            GetDPUnits = ParameterData.PreferredUnits(ComponentData.UnitTypeEnum.DP)
        End If

    End Function

    ''' <summary>
    ''' Returns one junction delta output in its configured units. A positive tag uses the delta
    ''' type as stored, and a negative tag uses its second variant. Tanks always use the second
    ''' variant, because a positive tag on a tank sets Neg.
    ''' </summary>
    Private Function GetJctDeltaValue(ByRef DeltaIndex As Integer, ByRef JctTagValue As Integer) As Single

        Dim JctVarType As Integer
        Dim JctIndex As Integer

        Dim Neg As Boolean
        Dim JctDP() As Double
        Dim JctDPUnit As String

        'Determine if we've asked for a negative value or not
        Neg = False

        ' GetJctOutputVars takes an array indexed by junction number, but only the entry for
        ' JctIndex is read back.
        ReDim JctDP(MaxJctIndex)

        'Get the defined output based on the tag
        JctIndex = JctIndexFromTag(System.Math.Abs(JctTagValue))

        If JctObj(JctIndex).JctType = ComponentData.JunctionType.jtTANK Then
            If JctTagValue > 0 Then
                Neg = True
            End If
        End If

        If JctTagValue > 0 And Neg = False Then
            JctVarType = JctDeltas(DeltaIndex).DeltaType
        Else
            ' Only the listed delta types have a second variant; any other type leaves JctVarType
            ' at 0 on this path.
            Select Case JctDeltas(DeltaIndex).DeltaType
                Case ComponentData.JctDeltaTypeEnum.jctDeltaHn
                    JctVarType = ComponentData.JctDeltaTypeEnum.jctDeltaHn2
                Case ComponentData.JctDeltaTypeEnum.jctDeltaHn_AggrPipes
                    JctVarType = ComponentData.JctDeltaTypeEnum.jctDeltaHn2_AggrPipes
                Case ComponentData.JctDeltaTypeEnum.jctDeltaHn_PipesAtJct
                    JctVarType = ComponentData.JctDeltaTypeEnum.jctDeltaHn2_PipesAtJct
                Case ComponentData.JctDeltaTypeEnum.jctDeltaHn_PipeSpecificIND
                    JctVarType = ComponentData.JctDeltaTypeEnum.jctDeltaHn2_PipeSpecificIND
                Case ComponentData.JctDeltaTypeEnum.jctDeltaHn_PipeSpecificDEP

                    JctVarType = ComponentData.JctDeltaTypeEnum.jctDeltaHn2_PipeSpecificDEP
                Case ComponentData.JctDeltaTypeEnum.jctDeltaHn_Spec

                    JctVarType = ComponentData.JctDeltaTypeEnum.jctDeltaHn2_Spec

                Case ComponentData.JctDeltaTypeEnum.jctDeltaPstat
                    JctVarType = ComponentData.JctDeltaTypeEnum.jctDeltaPstat2
            End Select
        End If

        JctDPUnit = JctDeltas(DeltaIndex).JctDeltaUnits.Trim

        GetJctOutputVars(JctDP, JctVarType, JctDPUnit, JctIndex, True, -1, False, 3, True)

        GetJctDeltaValue = JctDP(JctIndex)


        System.Array.Clear(JctDP, 0, JctDP.Length)

    End Function
    ''' <summary>
    ''' Converts a stored junction pressure into a grade line. It takes the gauge pressure relative
    ''' to the ambient at a chosen elevation, converts it to head with PToH for the junction's first
    ''' pipe, and adds that elevation. Types 7 and 9 use elevation datum 1, and 8 and 10 use datum
    ''' 2.
    ''' </summary>
    Private Function GetJctGradeLine(ByRef JctIndex As Integer, ByVal OutType As Integer) As Single

        ' Falls back to 32.17404 when the global G is zero.
        Dim GravAccel As Single = G
        If GravAccel = 0 Then GravAccel = 32.17404

        Dim PLoss As Single
        Dim PipeIndex As Integer
        Dim LocDatum As Integer

        ' Any other OutType leaves PLoss and LocDatum at 0.
        Select Case OutType
            Case 7
                PLoss = InOutJctPress(JctIndex, 1)
                LocDatum = 1
            Case 8
                PLoss = InOutJctPress(JctIndex, 2)
                LocDatum = 2
            Case 9
                PLoss = InOutJctPress(JctIndex, 3)
                LocDatum = 1
            Case 10
                PLoss = InOutJctPress(JctIndex, 4)
                LocDatum = 2
        End Select

        PipeIndex = JctObj(JctIndex).PipeIndex(1)

        ' Values below the special output flag threshold pass through unchanged, as do values
        ' exactly equal to it in the last branch.
        If PLoss < GetSpecialOutputFlags(0, True) Then
            GetJctGradeLine = PLoss

        ElseIf JctObj(JctIndex).JctType = ComponentData.JunctionType.jtTANK And Not JctObj(JctIndex).SystemCurveIsFixedFlow Then
            'Just have it adjust for a tank in this case - a bit misleading if attenuation/amplification of inertia is taking place.
            'We are forcing the pressure to stay equal to the tank, when it fluctuates leading to GL fluctuations.

            PLoss = JctObj(JctIndex).OutputPressureStag - GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JTank.LiquidElevationFt(GlobalDeclarations.LiqLevelEnum.LiqLevelInitial), 0)
            ' For a tank not on a fixed-flow system curve, the stagnation pressure and the initial
            ' liquid level replace PLoss and the junction elevation, so the result follows the
            ' tank surface.
            GetJctGradeLine = (PLoss * PToH(PipeIndex, GravAccel) + JctObj(JctIndex).JTank.LiquidElevationFt(GlobalDeclarations.LiqLevelEnum.LiqLevelInitial))

        ElseIf PLoss > GetSpecialOutputFlags(0, True) Then
            PLoss = PLoss - GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(LocDatum), 0)
            ' Example: a gauge pressure of 10 with PToH returning 2 and an elevation of 50 gives
            ' 70.
            GetJctGradeLine = PLoss * PToH(PipeIndex, GravAccel) + JctObj(JctIndex).JctElevation(LocDatum)
        Else
            GetJctGradeLine = PLoss
        End If

    End Function

    ''' <summary>
    ''' Fills TempStrArray with one text column describing junctions, chosen by InputType: type,
    ''' connected pipes, name, status, optimization name or linking. Each entry first resolves a
    ''' junction index through GetJctIndexOrValueFromOutFile. An index of 0 or less yields the
    ''' not-available text, except for status, which is then read from saved results.
    ''' </summary>
    Friend Sub GetJctInputVars(ByRef TempStrArray() As String, ByRef InputType As Integer, ByRef Index As Integer, Optional ByVal TimeStep As Integer = -1)

        Dim JctIndex As Integer
        Dim PipeLeg As Integer

        Dim ITem As Integer
        Dim StartJct As Integer
        Dim EndJct As Integer
        Dim ShowModelStatus As Integer
        Dim ClosedTxt As String
        Dim GetHistorical As Boolean

        ' The TimeStep argument is always overwritten. Steady runs use step 0 without history.
        ' Transient runs use the current step of the visual report window when it is active,
        ' otherwise that of the output window.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            GetHistorical = False
            TimeStep = 0
        Else
            GetHistorical = True
            If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then
                TimeStep = FORMVisual.CurrentStep
            Else
                TimeStep = FORMOutput.CurrentStep
            End If

        End If

        'Get the starting and ending junctions as an overload
        If Index > 0 Then
            ' A positive Index fills that single entry, −1 covers every item in MSJctOutput, and 0
            ' or other negatives cover 1 to MaxJctIndex. TempStrArray must already reach EndJct.
            StartJct = Index
            EndJct = Index
        ElseIf Index = -1 Then
            StartJct = 1
            EndJct = MSJctOutput.NumItems
        Else
            StartJct = 1
            EndJct = MaxJctIndex
        End If

        Dim DPt As Double

        Select Case InputType
            Case ComponentData.JctInputEnum.JctInputType '37
                For ITem = StartJct To EndJct
                    'get the junction index
                    GetJctIndexOrValueFromOutFile(Index, ITem, InputType, Nothing, Nothing, JctIndex, DPt)
                    If JctIndex > 0 Then
                        TempStrArray(ITem) = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JunctionTypeText(JctObj(JctIndex).JctType), "", "", "", "", "", "")
                    Else
                        TempStrArray(ITem) = GetSpecialOutputTextNA()
                    End If

                Next ITem


            Case ComponentData.JctInputEnum.JctInputJCTBETPIPES '39
                ' PipeLeg 0 is passed to ConnectPipeText for every junction.
                PipeLeg = 0
                For ITem = StartJct To EndJct
                    GetJctIndexOrValueFromOutFile(Index, ITem, InputType, Nothing, Nothing, JctIndex, DPt)
                    If JctIndex > 0 Then
                        TempStrArray(ITem) = ConnectPipeText(JctIndex, PipeLeg)
                    Else
                        TempStrArray(ITem) = GetSpecialOutputTextNA()
                    End If

                Next ITem


            Case ComponentData.JctInputEnum.JctInputTag '40
                For ITem = StartJct To EndJct
                    GetJctIndexOrValueFromOutFile(Index, ITem, InputType, Nothing, Nothing, JctIndex, DPt)
                    If JctIndex > 0 Then
                        TempStrArray(ITem) = JctObj(JctIndex).Name
                    Else
                        TempStrArray(ITem) = GetSpecialOutputTextNA()
                    End If
                Next ITem

            Case ComponentData.JctInputEnum.JctInputStatus '41
                ' This input will only be called when enumerating junctions for a report
                For ITem = StartJct To EndJct
                    ' Only the status case passes the time step and history flag, so its text can
                    ' change from step to step.
                    GetJctIndexOrValueFromOutFile(Index, ITem, InputType, TimeStep, GetHistorical, JctIndex, DPt)

                    If JctIndex > 0 Then
                        ShowModelStatus = JctObj(JctIndex).ModelStatus
                    Else
                        ' Without a resolved junction, the status is read through
                        ' GetSpecCondAndStatus for parameter 59 at the chosen step.
                        ShowModelStatus = GetSpecCondAndStatus(objtypesEnum.objtypeJct, ITem, 59, TimeStep)
                    End If

                    ' Unknown codes map to Unavailable; the English text also serves as the lookup
                    ' key for translation below.
                    Select Case ShowModelStatus
                        Case saJct_Cls.jctstatenum.JCT_STAT_OPEN
                            ClosedTxt = "Normal"
                        Case saJct_Cls.jctstatenum.JCT_STAT_CLOSE
                            ClosedTxt = "Closed By User"
                        Case saJct_Cls.jctstatenum.JCT_STAT_OPENED_BY_USER
                            ClosedTxt = "Opened By User"
                        Case saJct_Cls.jctstatenum.JCT_STAT_CLOSED_BY_PRIOR_JCT, saJct_Cls.jctstatenum.JCT_STAT_CLOSED_BY
                            ClosedTxt = "Closed By"
                        Case saJct_Cls.jctstatenum.JCT_STAT_FAILED_CLOSED
                            ClosedTxt = "Failed Closed"
                        Case saJct_Cls.jctstatenum.JCT_STAT_FAILED_OPEN
                            ClosedTxt = "Failed Open"
                        Case saJct_Cls.jctstatenum.JCT_STAT_CRACKED
                            ClosedTxt = "Cracked Open"
                        Case saJct_Cls.jctstatenum.JCT_STAT_INDETERMINENT
                            ClosedTxt = "Indeterminent"
                        Case saJct_Cls.jctstatenum.JCT_STAT_FAILED_ADDED_P
                            ClosedTxt = "Failed - Added Pressure"
                        Case saJct_Cls.jctstatenum.JCT_STAT_TERMINATED
                            ClosedTxt = "PAT - Decoupled"
                        Case Else
                            ClosedTxt = "Unavailable"
                    End Select

                    ' Statuses 3 and 4 get a closed-by suffix, naming the first closing object
                    ' when the junction resolved and a generic text otherwise. Translated output
                    ' rebuilds the whole phrase, while English output appends the suffix to the
                    ' chosen text.
                    If GlobalDeclarations.LanguageObj.OutputLanguage > 0 Then
                        'jctStat_closedBy = 3
                        If ShowModelStatus = 3 Or ShowModelStatus = 4 Then
                            If JctIndex > 0 Then
                                ClosedTxt = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "", "", "") + " " + FirstClsBy(JctObj(JctIndex).JctClosedBy)
                            Else
                                ClosedTxt = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "", "", "") + " " + LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Another Object", "", "", "", "", "", "")

                            End If
                        Else
                            ClosedTxt = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, ClosedTxt, "", "", "", "", "", "")
                        End If
                    Else

                        If ShowModelStatus = 3 Or ShowModelStatus = 4 Then
                            If JctIndex > 0 Then
                                ClosedTxt = ClosedTxt + " " + FirstClsBy(JctObj(JctIndex).JctClosedBy)
                            Else
                                ClosedTxt = ClosedTxt + " Another Object"
                            End If

                        End If
                    End If
                    TempStrArray(ITem) = ClosedTxt
                Next ITem

            Case ComponentData.JctInputEnum.JctInputOptimLevel '42 controls, off-design
                For ITem = StartJct To EndJct
                    GetJctIndexOrValueFromOutFile(Index, ITem, InputType, Nothing, Nothing, JctIndex, DPt)
                    If JctIndex > 0 Then
                        ' Only discrete and dependent-design-case junctions show a solver name;
                        ' all others show not available.
                        If JctObj(JctIndex).JctOptimizationLevel = optlevelEnum.optlevelDiscrete Then
                            TempStrArray(ITem) = JctObj(JctIndex).SolverCustomName
                        ElseIf JctObj(JctIndex).JctOptimizationLevel = optlevelEnum.optlevelDependentDesignCase Then
                            TempStrArray(ITem) = JctObj(JctIndex).SolverCustomName
                        Else
                            TempStrArray(ITem) = GetSpecialOutputTextNA()
                        End If
                    Else
                        TempStrArray(ITem) = GetSpecialOutputTextNA()
                    End If
                Next ITem

            Case ComponentData.JctInputEnum.JctInputOPTLINKING '44
                For ITem = StartJct To EndJct
                    GetJctIndexOrValueFromOutFile(Index, ITem, InputType, Nothing, Nothing, JctIndex, DPt)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JctOptimizationLevel = optlevelEnum.optlevelDiscrete Then

                            ' LinkVar is a late-bound Object, so the comparisons with 0 and −1
                            ' resolve at run time under Option Strict Off. For discrete junctions
                            ' 0 means not linked and −1 marks the basis junction. Any other value
                            ' is shown as a junction number, so 5 gives "Linked to J5".
                            Dim LinkVar As Object = JctObj(JctIndex).OptLinking
                            If LinkVar = 0 Then
                                TempStrArray(ITem) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Not linked", "", "", "", "", "", "") 'not linked
                            ElseIf LinkVar = -1 Then
                                TempStrArray(ITem) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Basis junction", "", "", "", "", "", "") 'basis junction
                            Else
                                TempStrArray(ITem) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Linked to", "", "", "", "", "", "") & " J" & ToSTR(JctObj(JctIndex).OptLinking)
                            End If

                        ElseIf JctObj(JctIndex).JctOptimizationLevel = optlevelEnum.optlevelDependentDesignCase Then
                            ' Dependent design cases only distinguish 0 from any other value.
                            Dim LinkVar As Object = JctObj(JctIndex).OptLinking
                            If LinkVar = 0 Then
                                TempStrArray(ITem) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Not linked", "", "", "", "", "", "") 'not linked
                            Else
                                TempStrArray(ITem) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Dependent Linked to", "", "", "", "", "", "") & " J" & ToSTR(JctObj(JctIndex).OptLinking)
                            End If
                        Else
                            TempStrArray(ITem) = GetSpecialOutputTextNA()
                        End If
                    Else
                        TempStrArray(ITem) = GetSpecialOutputTextNA()
                    End If
                Next ITem
        End Select

    End Sub




End Module
