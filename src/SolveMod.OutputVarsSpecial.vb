' Builds the "special" per-element output arrays for pipes and junctions: a pipe pressure derived
' from the minimum and maximum along each pipe, and junction results combined from the valve, pump
' and general junction output routines. Both routines follow the same order. They first choose the
' element range from Index, then fill that range with the error flag, then let the OutType case
' overwrite only those elements whose type and data qualify. Callers therefore get the error flag
' for any element that no case handles, and TempArray must be dimensioned at least up to
' MaxPipeIndex or MaxJctIndex.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Math

Partial Module SolveMod

    'This is called when a special run is selected and the displayed value is data driven.
    '
    Friend Sub GetPipeOutputVarsSpecial(ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer)

        '--------------------------------------------------------------------------
        'Purpose: Retrieve special output variable arrays
        'Inputs:  OutType              element type for IDESolveRes.TempArray
        '         Units                IDESolveRes.csUnits
        'Outputs: TempArray           IDESolveRes.TempArray
        '--------------------------------------------------------------------------

        Dim NIdx As Integer
        Dim StartIndex As Integer
        Dim EndIndex As Integer


        '--- To save time during IDE, only obtain output for the first element of
        '--- the iden array if only a single element is being highlighted.  If all elements are
        '--- being highlighted, obtain output for all elements.

        If Index > 0 Then
            ' A positive Index limits the work to that one element. Zero or a negative value means
            ' every element from 1 to the maximum index.
            StartIndex = Index
            EndIndex = Index
        Else
            StartIndex = 1
            EndIndex = MaxPipeIndex
        End If

        ' Pre-filling with the error flag means any element skipped by the Select Case below still
        ' holds a defined result rather than stale data from an earlier call.
        For NIdx = StartIndex To EndIndex
            TempArray(NIdx) = GetSpecialOutputFlags(3, False)                          'This is the error flag
        Next NIdx
        Dim MinP As Single
        Dim MaxP As Single
        ' These extremes are always overwritten before use inside the loop, because each pipe that
        ' has data sets both MinP and MaxP.
        MinP = -1.0E+30
        MaxP = +1.0E+30
        Select Case OutType

            Case 11

                'Make sure all calculations were successful before retrieving the min press
                For NIdx = StartIndex To EndIndex
                    ' Pipes whose fluid lacks vapor data are reset to the error flag in the Else
                    ' branch.
                    If VaporDataExists(PipeObj(NIdx).FluidIndex) Then
                        MinP = MaxMinPipePress(NIdx, 1, False, False)                    'find the min press
                        ' When special flag 4 is nonzero, each extreme is taken relative to the vp
                        ' value at the matching pipe end: vp(1) for the minimum and vp(2) for the
                        ' maximum. Otherwise the raw pressures are used.
                        If GetSpecialOutputFlags(4, True) <> 0 Then
                            MinP = MinP - PipeObj(NIdx).vp(1)
                        Else
                            TempArray(NIdx) = MinP
                        End If
                        MaxP = MaxMinPipePress(NIdx, 2, False, False)                    'find the max press
                        If GetSpecialOutputFlags(4, True) <> 0 Then
                            MaxP = MaxP - PipeObj(NIdx).vp(2)
                        End If
                        ' This overwrites any earlier value for this pipe. The lower of the two
                        ' adjusted extremes is stored, converted from base units to Units. For
                        ' example, with MinP=12 and MaxP=9 after the subtraction, the value stored
                        ' is 9 converted.
                        TempArray(NIdx) = ConvertPressure(CSng(Minimum(MinP, MaxP)), "", Units, -1)            'store the relative pressure
                    Else
                        TempArray(NIdx) = GetSpecialOutputFlags(3, False)                      'This is the error flag
                    End If
                Next NIdx

                '
        End Select
    End Sub
    '
    'This is called when a special run is selected and the displayed value is data driven.
    '
    Friend Sub GetJctOutputVarsSpecial(ByRef TempArray() As Double, ByRef OutType As Integer,
                                       ByRef Units As String, ByRef Index As Integer)

        '--------------------------------------------------------------------------
        'Purpose: Retrieve special output variable arrays
        'Inputs:  OutType              element type for IDESolveRes.TempArray
        '         Units                IDESolveRes.csUnits
        'Outputs: TempArray           IDESolveRes.TempArray
        '--------------------------------------------------------------------------

        Dim i As Integer
        Dim StartIndex As Integer
        Dim EndIndex As Integer
        Dim PipeIdx As Integer
        Dim EndPt As Integer
        Dim JctArea As Single

        Dim Iden(1) As Integer
        Dim Vtemp(1) As Double
        Dim Scratch As Single
        Dim ScratchUnits As String
        Dim f As Single
        Dim P As Single
        Dim PumpHead As Single
        Dim PumpDeltaP As Single


        '--- To save time during IDE, only obtain output for the first element of
        '--- the iden array if only a single element is being highlighted.  If all elements are
        '--- being highlighted, obtain output for all elements.

        If Index > 0 Then
            StartIndex = Index
            EndIndex = Index
        Else
            StartIndex = 1
            EndIndex = MaxJctIndex
        End If

        For i = StartIndex To EndIndex
            TempArray(i) = GetSpecialOutputFlags(3, False)
        Next i

        Select Case OutType

            ' For these cases, and for 108/109, only junctions of type 9 are filled. Each is
            ' handled as a one-element Iden list, and the valve summary result is read back from
            ' Vtemp(1).
            Case 103, 104

                For i = StartIndex To EndIndex
                    If JctObj(i).JctType = 9 Then
                        Iden(1) = i 'set this for convenience
                        GetValveSumOutputVars(1, Iden, Vtemp, 9, Units, 1, True, -1, False)
                        TempArray(i) = Vtemp(1)
                    End If
                Next

            Case 105
                For i = StartIndex To EndIndex
                    If JctObj(i).JctType = 9 Then
                        If VaporDataExists(JctObj(i).FluidIndex) Then
                            ScratchUnits = "feet2"
                            'obtain the flow area first
                            Iden(1) = i
                            ' The flow area is requested in square feet regardless of Units,
                            ' because StaticPress below takes it as its area argument.
                            GetValveSumOutputVars(1, Iden, Vtemp, 10, ScratchUnits, 1, True, -1, False)
                            TempArray(i) = Vtemp(1)
                            Scratch = CSng(TempArray(i))
                            ' Only an area above the special threshold flag is used. Otherwise
                            ' TempArray keeps the raw area value returned above.
                            If Scratch > GetSpecialOutputFlags(0, True) Then
                                PipeIdx = JctObj(i).PipeIndex(1)
                                ' The first connected pipe is used unless its output flow is
                                ' negative, in which case the second pipe is used. For example, a
                                ' flow of -3.0 in PipeIndex(1) switches the calculation to
                                ' PipeIndex(2). FindPipeEndpoint then picks which vp end of that
                                ' pipe to subtract.
                                If PipeObj(PipeIdx).OutputFlowPipe < 0.0# Then PipeIdx = JctObj(i).PipeIndex(2)
                                EndPt = FindPipeEndpoint(PipeIdx, i)
                                f = StaticPress(JctObj(i).OutputPressureStag, PipeObj(PipeIdx).OutputFlowPipe, Scratch, PipeObj(PipeIdx).rho)
                                TempArray(i) = f - PipeObj(PipeIdx).vp(EndPt)
                            End If
                        End If
                    End If
                Next

            Case 108, 109
                For i = StartIndex To EndIndex
                    If JctObj(i).JctType = 9 Then
                        Iden(1) = i 'set this for convenience
                        GetValveSumOutputVars(1, Iden, Vtemp, 7, Units, 1, True, -1, False)
                        TempArray(i) = Vtemp(1)
                    End If
                Next

            Case 203, 204
                For i = StartIndex To EndIndex
                    If JctObj(i).JctType = 17 Then
                        If JctObj(i).JPump.PumpType = 0 Then
                            Iden(1) = i
                            ' GetJctOutputVars writes its result straight into TempArray(i), which
                            ' is why the value is read back and negated on the next line.
                            GetJctOutputVars(TempArray, 11, Units, i, True, -1, False, 3, True)
                            PumpHead = CSng(-TempArray(i))
                            PumpDeltaP = CSng(PumpDP(i, 0, False, False, -1, False, False, -1))
                            ' The value is expressed as a percentage of PumpDP. For example,
                            ' TempArray(i)=-50 gives PumpHead=50, and with PumpDeltaP=200 the
                            ' result is 25.
                            TempArray(i) = PumpHead / PumpDeltaP * 100
                        End If
                    End If
                Next

            Case 207
                For i = StartIndex To EndIndex
                    If JctObj(i).JctType = 17 Then
                        Iden(1) = i
                        GetPumpSumOutputVars(1, Iden, Vtemp, pumpsumOutputEnum.pumpsumNPSHR, Units, 1, False, True, -1, False)
                        TempArray(i) = Vtemp(1)

                        ' The difference NPSHA minus NPSHR is formed only when both values exceed
                        ' the threshold flag. If NPSHR fails, TempArray keeps NPSHR. If NPSHA
                        ' fails, TempArray also keeps NPSHR. For example, NPSHR=10 and NPSHA=25
                        ' give 15.
                        If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                            GetPumpSumOutputVars(1, Iden, Vtemp, pumpsumOutputEnum.pumpsumNPSHA, Units, 1, False, True, -1, False)
                            If Vtemp(1) > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = Vtemp(1) - TempArray(i)
                            End If
                        End If
                    End If
                Next

            Case 208
                For i = StartIndex To EndIndex
                    If JctObj(i).JctType = 17 Then
                        Iden(1) = i
                        ScratchUnits = "feet"
                        ' Here both values are taken in feet so that the head difference can be
                        ' scaled by HToP and then converted once into the requested pressure
                        ' Units.
                        GetPumpSumOutputVars(1, Iden, Vtemp, pumpsumOutputEnum.pumpsumNPSHR, ScratchUnits, 1, False, True, -1, False)
                        TempArray(i) = Vtemp(1)

                        If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                            GetPumpSumOutputVars(1, Iden, Vtemp, pumpsumOutputEnum.pumpsumNPSHA, ScratchUnits, 1, False, True, -1, False)
                            If Vtemp(1) > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = Vtemp(1) - TempArray(i)
                                PipeIdx = JctObj(i).PipeIndex(1)
                                ' HToP is passed G when G is nonzero and 1 otherwise, using the
                                ' first connected pipe.
                                If G <> 0 Then
                                    TempArray(i) = TempArray(i) * HToP(PipeIdx, G, True, False)
                                Else
                                    TempArray(i) = TempArray(i) * HToP(PipeIdx, 1, True, False)
                                End If
                                P = CSng(TempArray(i))
                                TempArray(i) = ConvertPressure(P, "", Units, -1) 'Convert the final result
                            End If
                        End If
                    End If
                Next

            Case 209
                For i = StartIndex To EndIndex
                    If JctObj(i).JctType = 17 Then
                        Iden(1) = i
                        GetPumpSumOutputVars(1, Iden, Vtemp, pumpsumOutputEnum.pumpsumNPSHR, Units, 1, False, True, -1, False)
                        TempArray(i) = Vtemp(1)

                        If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                            GetPumpSumOutputVars(1, Iden, Vtemp, pumpsumOutputEnum.pumpsumNPSHA, Units, 1, False, True, -1, False)
                            'see whether it is pos or neg
                            If TempArray(i) = 0.0# Then
                                'leave tempArray(i) alone
                            ElseIf Vtemp(1) <= GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = Vtemp(1)
                            ElseIf Vtemp(1) > TempArray(i) Then
                                TempArray(i) = Abs((Vtemp(1) - TempArray(i)) / TempArray(i))
                            Else
                                TempArray(i) = -(Abs((Vtemp(1) - TempArray(i)) / TempArray(i)))
                            End If
                        End If
                    End If
                Next

                'anything with percpeakpower to maximum shaft
            Case 212, 213
                For i = StartIndex To EndIndex
                    If JctObj(i).JctType = 17 Then
                        Iden(1) = i
                        ' Pump cases from here through 222/223 fill only type 17 junctions, each
                        ' copying one pump summary quantity in the caller's Units.
                        GetPumpSumOutputVars(1, Iden, Vtemp, pumpsumOutputEnum.pumpsumOverallPower, Units, 1, False, True, -1, False)
                        TempArray(i) = Vtemp(1)
                    End If
                Next

                'sub anything with % of flow at BEP
            Case 218, 219
                For i = StartIndex To EndIndex
                    If JctObj(i).JctType = 17 Then
                        Iden(1) = i
                        GetPumpSumOutputVars(1, Iden, Vtemp, pumpsumOutputEnum.pumpsumPctBEP, Units, 1, False, True, -1, False)
                        TempArray(i) = Vtemp(1)
                    End If
                Next
                ' speed
            Case 222, 223
                For i = StartIndex To EndIndex
                    If JctObj(i).JctType = 17 Then
                        Iden(1) = i
                        GetPumpSumOutputVars(1, Iden, Vtemp, pumpsumOutputEnum.pumpsumSpeed, Units, 1, False, True, -1, False)
                        TempArray(i) = Vtemp(1)
                    End If
                Next
            Case 301
                For i = StartIndex To EndIndex
                    ' No junction type check is made here. Any junction whose fluid has vapor data
                    ' and whose restricted area setting is 2 qualifies. Its stored area is
                    ' converted to square feet before StaticPress is called.
                    If VaporDataExists(JctObj(i).FluidIndex) = True And JctObj(i).SpecificJunctionType.JctHasRestrictedArea = 2 Then
                        With JctObj(i).SpecificJunctionType
                            JctArea = .RestrictedArea * Convert_To_Feet_Squared(.RestrictedAreaUnits)
                        End With
                        PipeIdx = JctObj(i).PipeIndex(1)
                        ' The pipe is selected the same way as in case 105: the second pipe is
                        ' used when the first one's flow is negative.
                        If PipeObj(PipeIdx).OutputFlowPipe < 0.0# Then PipeIdx = JctObj(i).PipeIndex(2)
                        EndPt = FindPipeEndpoint(PipeIdx, i)

                        f = StaticPress(JctObj(i).OutputPressureStag, PipeObj(PipeIdx).OutputFlowPipe, JctArea, PipeObj(PipeIdx).rho)
                        TempArray(i) = f - PipeObj(PipeIdx).vp(EndPt)
                    End If
                Next

            Case 302 'Cv coefficient
                For i = StartIndex To EndIndex
                    ' Only type 8 junctions with SpecialConditionSolver equal to 1 are filled from
                    ' GetJctOutputVars. Every other junction gets -1E10, which is a different
                    ' value from the error flag used elsewhere.
                    If JctObj(i).JctType = 8 And JctObj(i).SpecialConditionSolver = 1 Then
                        Call GetJctOutputVars(TempArray, 5, Units, i, True, -1, False, 3, True)
                    Else
                        TempArray(i) = -10000000000.0#
                    End If
                Next

            Case 303 'Delta P across valve with upper limit on pressure to account for relief flow
                For i = StartIndex To EndIndex
                    If JctObj(i).JctType = 8 And JctObj(i).SpecialConditionSolver = 1 Then
                        Call GetJctOutputVars(TempArray, 11, Units, i, True, -1, False, 3, True)
                    Else
                        TempArray(i) = -10000000000.0#
                    End If
                Next

            Case 304, 305
                For i = StartIndex To EndIndex
                    If JctObj(i).JctType = 16 Then
                        Call GetJctOutputVars(TempArray, 28, Units, i, True, -1, False, 3, True)
                        ' A result above the threshold flag is negated. A result at or below the
                        ' threshold is left as GetJctOutputVars returned it. Non-type-16 junctions
                        ' are reset to the error flag.
                        If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = -TempArray(i)
                    Else
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    End If
                Next
            Case 306, 307
                For i = StartIndex To EndIndex
                    If JctObj(i).JctType = 16 Then
                        Call GetJctOutputVars(TempArray, 27, Units, i, True, -1, False, 3, True)
                        If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = -TempArray(i)
                    Else
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    End If
                Next

            ' These output types have no calculation, so every element keeps the error flag set
            ' before the Select Case.
            Case 106, 107, 205, 206, 210, 211, 214, 215, 216, 217, 220, 221

        End Select

    End Sub 'GetJctOutputVarsSpecial

End Module
