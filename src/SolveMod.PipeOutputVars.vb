' Fills TempArray with one pipe output quantity, chosen by OutType, either for a single pipe or
' for a range of pipes, in the units named by Units. The setup code first settles TimeStep,
' decides whether results come from the output file, and picks the index range. Each Select Case
' branch then loops over that range and calls GetPipeIndexOrValueFromOutFile once per row. A
' positive pt_dx means the value is computed from PipeObj and the solver helpers; otherwise the
' stored value returned in p is used. Most branches compute the unit multiplier cvact once before
' the loop, and inapplicable results take values from GetSpecialOutputFlags.
Partial Module SolveMod
    Friend Sub GetPipeOutputVars(ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef GetTrueInput As Boolean = False, Optional ByRef ConvertUnits As Boolean = True, Optional TimeStep As Integer = -1, Optional ByRef UseOutputFile As Boolean = False, Optional ByRef PrimaryWindow As Integer = 3)

        ' Pipe index returned for each row by GetPipeIndexOrValueFromOutFile. When it is positive,
        ' the branch reads PipeObj(pt_dx) directly. When it is zero or less, the branch uses the
        ' value that call placed in p.
        Dim pt_dx As Integer
        ' Unit multiplier applied to a base-unit result. It is 1 when ConvertUnits is False;
        ' otherwise the branch sets it. Branches that convert each value through ConvertPressure
        ' or ConvertTemperature do not use it.
        Dim cvact As Single
        Dim JctUp, JctDown As Integer
        Dim TempVal As Double
        Dim pr, pr2, AMBP As Single
        Dim p As Double
        Dim ptleft, pt As Integer
        Dim dptemp, DHDQ, HeatVal As Double
        Dim FFactor, Perim, Cp, FricTerm, FricPerDiam, EquivTerm, KFactor As Single
        Dim TWallIn, TWallOut As Double
        Dim ElevTemp As Single
        Dim NodeInd As Integer
        Dim ParamOrder As Integer
        Dim ptthru As Integer
        Dim HTModel As HT
        Dim ObjCategory As Optimization_Mod.optobjCategoryEnum
        Dim CostType As GlobalDeclarations.optobjCostTypeEnum

        ' Working copy of UseOutputFile, so the adjustments below never change the caller's flag.
        ' TimeStep has no ByRef, so the changes made to it below also stay inside this routine.
        Dim UseOutfile As Boolean = UseOutputFile
        ' if analysis Type is transient, steady hydraulic or base-case scenario, use the instantaneous value
        ' if this is a detail print, for transient, use the outfile to populate
        ' if index is -1 (variable is for all objects), set flag for later use
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            ' With Index -1 in these analysis types, step 0 of the output file is read when the
            ' caller asked for the file. Otherwise TimeStep -1 keeps the instantaneous solver
            ' values.
            If Index = -1 Then
                If UseOutputFile Then
                    TimeStep = 0
                Else
                    TimeStep = -1
                End If
            Else
                ' A single pipe in these analysis types is taken from the in-memory solution,
                ' whatever file flag or step the caller passed.
                UseOutfile = False
                TimeStep = -1
            End If
        Else
            ' Only the combination of TimeStep -1 with the file flag set is resolved here. An
            ' explicit step from the caller is kept as given. PrimaryWindow 5 and an active visual
            ' report window both take the step from FORMVisual.
            If TimeStep = -1 And UseOutfile = True Then
                ' if timestep = -1 and this is for the hydraulic analysis (not a detail print), set timestep to current step based on active window
                If PrimaryWindow = 5 Then
                    TimeStep = FORMVisual.CurrentStep
                ElseIf FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then
                    TimeStep = FORMVisual.CurrentStep
                Else
                    ' this is for the hydraulic analysis detail print, which always expects a time step
                    TimeStep = FORMOutput.CurrentStep
                End If
            End If
            ' Any step of zero or more forces the file path, even if the caller passed
            ' UseOutputFile False. For example, TimeStep 4 with UseOutputFile False still reads
            ' step 4 from the file.
            If TimeStep >= 0 Then UseOutfile = True
        End If

        ' Output slots follow the requested range, not the pipe index. Index > 0 writes only
        ' TempArray(Index). Index -1 covers the MSPipeOutput list from 1 to NumItems. Zero or any
        ' other negative value covers 1 to MaxPipeIndex. TempArray must already be dimensioned to
        ' at least pt.
        If Index > 0 Then
            ptleft = Index
            pt = Index
        ElseIf Index = -1 Then
            ptleft = 1
            pt = MSPipeOutput.NumItems
        Else
            ptleft = 1
            pt = MaxPipeIndex
        End If

        ' When ConvertUnits is True, cvact keeps its default of 0 until a branch assigns it. Any
        ' branch that multiplies by cvact therefore has to set it first, or its results come out
        ' as zero.
        If ConvertUnits = False Then
            ' Always use a unit multiplier of 1.0
            cvact = 1.0!
        End If

        ' Most branches share one shape: compute the unit factor once, then for each row either
        ' calculate from the live pipe or scale the stored value. The OutType passed to the file
        ' lookup is usually the same as the requested one; the exceptions read a related stored
        ' quantity instead.
        Select Case OutType
            Case 3 ' volumetric flow
                ' The factor converts from the base volumetric flow unit into Units, and it is
                ' applied to every row of the loop.
                If ConvertUnits Then cvact = Convert_From_CFS(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            ' Volumetric flow is mass flow divided by density. For example, 124.8
                            ' lbm/s at 62.4 lbm/ft3 gives 2 ft3/s before cvact is applied.
                            TempArray(ptthru) = cvact * .OutputFlowPipe / .rho
                        End With
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 4 ' mass flow
                If ConvertUnits Then cvact = Convert_from_lbm_s(Units, -1)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        TempArray(ptthru) = cvact * PipeObj(pt_dx).OutputFlowPipe
                    Else
                        ' In a multi-scenario display, a row whose scenario differs from the
                        ' current scenario number receives the flag from GetSpecialOutputFlags(3,
                        ' False) when standard or normal flow units are requested.
                        If ComponentData.OutputData.MultiScenDisplay = 1 AndAlso MSOutputScenarioIndex(MSPipeOutput.MSOutScenIndex(ptthru)) <> ComponentData.ScenarioMgr.CurrentNumber AndAlso IsStdNormFlow(Units) Then
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        ElseIf ConvertUnits AndAlso IsStdNormFlow(Units) Then
                            ' For standard or normal flow units the factor depends on the pipe. It
                            ' is recomputed here from the pipe index held in MSPipeOutput for this
                            ' row before scaling the stored value.
                            pt_dx = MSPipeOutput(ptthru)
                            cvact = Convert_from_lbm_s(Units, pt_dx)
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = cvact * p
                        End If
                    End If
                Next ptthru
            Case 7 ' velocity
                If ConvertUnits Then cvact = Convert_From_FPS(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            ' Velocity is mass flow over the product of reduced flow area and
                            ' density. For example, 124.8 lbm/s through 0.5 ft2 at 62.4 lbm/ft3
                            ' gives 4 ft/s before cvact.
                            TempArray(ptthru) = cvact * .OutputFlowPipe / (.Area(diaChangeEnum.diaSolverReduced) * .rho)
                        End With
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 8 ' pipe inlet pressure
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' MaxMinPipePress selector 1 supplies the inlet value. The two trailing
                        ' False arguments match the other inlet and outlet branches.
                        pr = MaxMinPipePress(pt_dx, 1, False, False)
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        ' Gauge output needs the ambient pressure at the pipe start, which is the
                        ' quantity this routine reports as OutType 157. Live rows ask
                        ' GetPAmbientAt for end 1 of the pipe.
                        If Not IsPressAbsolute(Units) Then
                            If pt_dx > 0 Then
                                AMBP = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, pt_dx, 1, 0.0F, 0)
                            Else
                                ' File rows read the stored OutType 157 value for the same row and
                                ' step into AMBP. This keeps the ambient consistent with the
                                ' pressure read from the same file.
                                GetPipeIndexOrValueFromOutFile(Index, ptthru, 157, TimeStep, UseOutfile, pt_dx, AMBP)
                            End If
                        Else
                            ' Absolute units subtract nothing, so zero ambient is passed.
                            AMBP = 0.0!
                        End If
                        ' The base value is passed with an empty source-unit string, and AMBP is
                        ' passed as the ambient for the conversion.
                        TempArray(ptthru) = ConvertPressure(pr, "", Units, AMBP)
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 9 ' pipe outlet pressure
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Outlet value from selector 2. The gauge ambient comes from end 2 of the
                        ' pipe, or from stored OutType 158 for file rows.
                        pr = MaxMinPipePress(pt_dx, 2, False, False)
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        If Not IsPressAbsolute(Units) Then
                            If pt_dx > 0 Then
                                AMBP = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, pt_dx, 2, 0.0F, 0)
                            Else
                                GetPipeIndexOrValueFromOutFile(Index, ptthru, 158, TimeStep, UseOutfile, pt_dx, AMBP)
                            End If
                        Else
                            AMBP = 0.0!
                        End If
                        TempArray(ptthru) = ConvertPressure(pr, "", Units, AMBP)
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 10
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Selector 7 is reported without any gauge adjustment. An ambient argument
                        ' of -1 is passed to ConvertPressure, as in the other branches that do not
                        ' look up an ambient.
                        pr = MaxMinPipePress(pt_dx, 7, False, False)
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        TempArray(ptthru) = ConvertPressure(pr, "", Units, -1.0!)
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 11 ' pipe inlet pressure (second kind)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Selector 3 with inlet ambient handling. It follows the same AMBP rules
                        ' as OutType 8, including the OutType 157 lookup for file rows.
                        pr = MaxMinPipePress(pt_dx, 3, False, False)
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        If Not IsPressAbsolute(Units) Then
                            If pt_dx > 0 Then
                                AMBP = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, pt_dx, 1, 0.0F, 0)
                            Else
                                GetPipeIndexOrValueFromOutFile(Index, ptthru, 157, TimeStep, UseOutfile, pt_dx, AMBP)
                            End If
                        Else
                            AMBP = 0.0!
                        End If
                        TempArray(ptthru) = ConvertPressure(pr, "", Units, AMBP)
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 12 ' pipe outlet pressure (second kind)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Selector 4 with outlet ambient handling. It follows the same AMBP rules
                        ' as OutType 9, including the OutType 158 lookup for file rows.
                        pr = MaxMinPipePress(pt_dx, 4, False, False)
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        If Not IsPressAbsolute(Units) Then
                            If pt_dx > 0 Then
                                AMBP = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, pt_dx, 2, 0.0F, 0)
                            Else
                                GetPipeIndexOrValueFromOutFile(Index, ptthru, 158, TimeStep, UseOutfile, pt_dx, AMBP)
                            End If
                        Else
                            AMBP = 0.0!
                        End If
                        TempArray(ptthru) = ConvertPressure(pr, "", Units, AMBP)
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 13
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Selector 8 is converted with an ambient of -1 and no gauge lookup,
                        ' mirroring OutType 10.
                        pr = MaxMinPipePress(pt_dx, 8, False, False)
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        TempArray(ptthru) = ConvertPressure(pr, "", Units, -1.0!)
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 14 ' minimum pressure in pipe
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Only gauge units with known units use the True form of the last
                        ' MaxMinPipePress argument. Missing or absolute units use the False form.
                        ' The True form with selector 5 is exactly what OutType 160 stores below.
                        If Not UnitsExist(Units) Then
                            pr = MaxMinPipePress(pt_dx, 5, False, False)
                        ElseIf IsPressAbsolute(Units) Then
                            pr = MaxMinPipePress(pt_dx, 5, False, False)
                        Else
                            pr = MaxMinPipePress(pt_dx, 5, False, True)
                        End If
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        If IsPressAbsolute(Units) Then
                            ' Absolute results are converted only when above the threshold from
                            ' GetSpecialOutputFlags(0, True). Values at or below it are copied
                            ' unchanged, so they never pass through ConvertPressure.
                            If pr > GetSpecialOutputFlags(0, True) Then
                                TempArray(ptthru) = ConvertPressure(pr, "", Units, -1.0!)
                            Else
                                TempArray(ptthru) = pr
                            End If
                        Else
                            If pt_dx > 0 Then
                                ' For gauge output, the live value is converted from psig with
                                ' zero ambient rather than by looking up an ambient pressure.
                                TempArray(ptthru) = ConvertPressure(pr, "psig", Units, 0.0!)
                            Else
                                ' File rows re-read the stored minimum static pressure (OutType
                                ' 160) with the file flag forced True, and convert that from psig.
                                ' On this path, the OutType 14 value read into p earlier is not
                                ' used.
                                GetPipeIndexOrValueFromOutFile(Index, ptthru, 160, TimeStep, True, pt_dx, p)
                                TempArray(ptthru) = ConvertPressure(p, "psig", Units, 0.0!)
                            End If
                        End If
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 15 ' maximum pressure in pipe
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        If Not UnitsExist(Units) Then
                            ' Maximum counterpart of OutType 14, using selector 6. The True form
                            ' matches what OutType 161 stores.
                            pr = MaxMinPipePress(pt_dx, 6, False, False)
                        ElseIf IsPressAbsolute(Units) Then
                            pr = MaxMinPipePress(pt_dx, 6, False, False)
                        Else
                            pr = MaxMinPipePress(pt_dx, 6, False, True)
                        End If
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        If IsPressAbsolute(Units) Then
                            ' The same threshold rule as the minimum branch: only values above
                            ' GetSpecialOutputFlags(0, True) are converted.
                            If pr > GetSpecialOutputFlags(0, True) Then
                                TempArray(ptthru) = ConvertPressure(pr, "", Units, -1.0!)
                            Else
                                TempArray(ptthru) = pr
                            End If
                        Else
                            If pt_dx > 0 Then
                                TempArray(ptthru) = ConvertPressure(pr, "psig", Units, 0.0!)
                            Else
                                ' File rows in gauge units use the stored maximum static pressure,
                                ' OutType 161, read with the file flag forced True.
                                GetPipeIndexOrValueFromOutFile(Index, ptthru, 161, TimeStep, True, pt_dx, p)
                                TempArray(ptthru) = ConvertPressure(p, "psig", Units, 0.0!)
                            End If
                        End If
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 16 ' pipe dynamic pressure
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Dynamic pressure is computed from the pipe's mass flow by
                        ' DynPressureInPipe_Fathom, then converted with an ambient of -1.
                        pr = DynPressureInPipe_Fathom(PipeObj(pt_dx).OutputFlowPipe, pt_dx)
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        TempArray(ptthru) = ConvertPressure(pr, "", Units, -1.0!)
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 17 ' Pipe Total dp
                ' The factor is the value of 1 psid expressed in Units, so a single
                ' ConvertPressure call scales every row linearly. For example, with Units of psid,
                ' cvact is 1.
                If ConvertUnits Then
                    'default unit is psid
                    cvact = ConvertPressure(1.0!, "psid", Units, -1.0!)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' The live result is DP_PipeTotal for the pipe. OutType 22 computes the
                        ' same quantity; the two differ only in the OutType passed to the file
                        ' lookup.
                        dptemp = DP_PipeTotal(pt_dx)
                        TempArray(ptthru) = cvact * dptemp
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 18 ' Flowing dp due to pipe friction only
                If ConvertUnits Then
                    cvact = ConvertPressure(1.0!, "", Units, -1.0!)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            ' Friction is split from fitting losses by weight. FricTerm is f·L/D,
                            ' KFactor is the fittings K, and EquivTerm is f·Le/D. For example, f =
                            ' 0.02 with D = 0.5 ft gives 0.04 per foot, so L = 100 ft gives
                            ' FricTerm = 4.
                            FricPerDiam = f_factor(pt_dx, .OutputFlowPipe, -1.0, False, -1.0!, True, -1.0!) / .IDFeet(diaChangeEnum.diaSolverReduced)
                            FricTerm = FricPerDiam * .LengthTotalFeet
                            KFactor = GetPipeKFactor(pt_dx, -1.2201901E+20F)
                            ' For "Original Method" of specifying the Loss Factor, Leave the "new" length to zero
                            Select Case ComponentData.SystemData.AltLossFactorMethod
                                ' AltLossFactorMethod 2 or 3 turns the pipe's total equivalent
                                ' length into an extra f·Le/D term. Any other method contributes
                                ' nothing.
                                Case 2, 3
                                    'Equivalent length calc
                                    EquivTerm = FricPerDiam * PipeObj(pt_dx).PipeTotalEquivLengthFeet
                                Case Else
                                    EquivTerm = 0.0F
                            End Select
                            ' The guard stops a division by zero when all three terms sum to zero,
                            ' for example a pipe with no friction factor and no fittings. Such a
                            ' pipe reports 0.
                            If FricTerm + KFactor + EquivTerm > 0.0F Then
                                ' Friction share of DP_PipeFriction. For example, FricTerm 4,
                                ' KFactor 1 and EquivTerm 0 with a 10 psi drop give 10 × 4/5 = 8
                                ' psi.
                                dptemp = DP_PipeFriction(pt_dx) * (FricTerm / (FricTerm + KFactor + EquivTerm))
                            Else
                                dptemp = 0.0#
                            End If
                        End With
                        TempArray(ptthru) = cvact * dptemp
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 19 ' Flowing dp due to Components
                If ConvertUnits Then
                    cvact = ConvertPressure(1.0!, "", Units, -1.0!)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            FricPerDiam = f_factor(pt_dx, .OutputFlowPipe, -1.0, False, -1.0!, True, -1.0!) / .IDFeet(diaChangeEnum.diaSolverReduced)
                            FricTerm = FricPerDiam * .LengthTotalFeet
                            KFactor = GetPipeKFactor(pt_dx, -1.2201901E+20F)
                            ' For "Original Method" of specifying the Loss Factor, Leave the "new" length to zero
                            Select Case ComponentData.SystemData.AltLossFactorMethod
                                Case 2, 3
                                    'Equivalent length calc
                                    EquivTerm = FricPerDiam * PipeObj(pt_dx).PipeTotalEquivLengthFeet
                                Case Else
                                    EquivTerm = 0.0F
                            End Select
                            If FricTerm + KFactor + EquivTerm > 0.0F Then
                                ' Complement of OutType 18. With the same example numbers
                                ' (FricTerm 4, KFactor 1, EquivTerm 0, 10 psi drop), the result is
                                ' 10 × 1/5 = 2 psi, so OutTypes 18 and 19 add up to
                                ' DP_PipeFriction.
                                dptemp = DP_PipeFriction(pt_dx) * ((KFactor + EquivTerm) / (FricTerm + KFactor + EquivTerm))
                            Else
                                dptemp = 0.0#
                            End If
                        End With
                        TempArray(ptthru) = cvact * dptemp
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 21 ' Static pipe dp
                If ConvertUnits Then
                    cvact = ConvertPressure(1.0!, "psid", Units, -1.0!)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' DP_PipeHydro supplies the static part of the pressure drop, scaled from
                        ' psid.
                        dptemp = DP_PipeHydro(pt_dx)
                        TempArray(ptthru) = cvact * dptemp
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 22 ' Flowing Pipe dp
                If ConvertUnits Then
                    cvact = ConvertPressure(1.0!, "psid", Units, -1.0!)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Computed the same way as OutType 17. The result depends only on
                        ' DP_PipeTotal and the psid factor.
                        dptemp = DP_PipeTotal(pt_dx)
                        TempArray(ptthru) = cvact * dptemp
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 23 ' Pipe Flowing dp/dx (Friction per length)
                If ConvertUnits Then
                    cvact = Convert_From_psiaPerFt(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' The whole friction drop is divided by total length. For example, 10 psi
                        ' over 100 ft gives 0.1 psi/ft before cvact.
                        TempArray(ptthru) = cvact * DP_PipeFriction(pt_dx) / PipeObj(pt_dx).LengthTotalFeet
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 24 ' Pipe friction-only dp/dx
                If ConvertUnits Then
                    cvact = Convert_From_psiaPerFt(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            FricPerDiam = f_factor(pt_dx, .OutputFlowPipe, -1.0, False, -1.0!, True, -1.0!) / .IDFeet(diaChangeEnum.diaSolverReduced)
                            FricTerm = FricPerDiam * .LengthTotalFeet
                            KFactor = GetPipeKFactor(pt_dx, -1.2201901E+20F)
                            ' For "Original Method" of specifying the Loss Factor, Leave the "new" length to zero
                            Select Case ComponentData.SystemData.AltLossFactorMethod
                                Case 2, 3
                                    'Equivalent length calc
                                    EquivTerm = FricPerDiam * PipeObj(pt_dx).PipeTotalEquivLengthFeet
                                Case Else
                                    EquivTerm = 0.0F
                            End Select
                            If FricTerm + KFactor + EquivTerm > 0.0F Then
                                dptemp = DP_PipeFriction(pt_dx) * (FricTerm / (FricTerm + KFactor + EquivTerm))
                            Else
                                dptemp = 0.0#
                            End If
                        End With
                        ' Friction-only share per unit length. With the OutType 18 example, 8 psi
                        ' over 100 ft gives 0.08 psi/ft.
                        TempArray(ptthru) = cvact * dptemp / PipeObj(pt_dx).LengthTotalFeet
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 25 ' Static dp/dx
                If ConvertUnits Then
                    cvact = Convert_From_psiaPerFt(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Static drop per unit length, using the total pipe length as the divisor.
                        TempArray(ptthru) = cvact * DP_PipeHydro(pt_dx) / PipeObj(pt_dx).LengthTotalFeet
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 26 ' friction head loss per length
                If ConvertUnits Then
                    cvact = Convert_From_FtPerFt(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            FricPerDiam = f_factor(pt_dx, .OutputFlowPipe, -1.0, False, -1.0!, True, -1.0!) / .IDFeet(diaChangeEnum.diaSolverReduced)
                            FricTerm = FricPerDiam * .LengthTotalFeet
                            KFactor = GetPipeKFactor(pt_dx, -1.2201901E+20F)
                            ' For "Original Method" of specifying the Loss Factor, Leave the "new" length to zero
                            Select Case ComponentData.SystemData.AltLossFactorMethod
                                Case 2, 3
                                    'Equivalent length calc
                                    EquivTerm = FricPerDiam * PipeObj(pt_dx).PipeTotalEquivLengthFeet
                                Case Else
                                    EquivTerm = 0.0F
                            End Select
                            If FricTerm + KFactor + EquivTerm > 0.0F Then
                                dptemp = DP_PipeFriction(pt_dx) * (FricTerm / (FricTerm + KFactor + EquivTerm))
                            Else
                                dptemp = 0.0#
                            End If
                            ' The friction share is turned into head with PToH and divided by
                            ' length. For example, 8 psi with a PToH of 2.31 over 100 ft gives
                            ' 0.1848 ft/ft.
                            TempArray(ptthru) = cvact * (dptemp * PToH(pt_dx, G)) / .LengthTotalFeet
                        End With
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 27 ' hydraulic grade line at inlet
                If ConvertUnits Then
                    cvact = Convert_From_Feet(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        'get inlet pressure
                        pr = MaxMinPipePress(pt_dx, 1, False, False)
                        'Check for special condition
                        If pr > GetSpecialOutputFlags(0, True) Then
                            'Get the upstream and downstream junction numbers for the current pipe
                            GetPipeUpDownJcts(pt_dx, JctUp, JctDown)
                            'Need the number for the current Pipe so the function knows which elevation to use
                            NodeInd = PipeObj(pt_dx).Number
                            'Adjust inlet pressure by the ambient pressure external to the upstream junction
                            'Make sure the head is calculated relative to the same datum
                            pr = pr - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctUp).PipeElevationFeet(NodeInd), 0)
                            ' Head is the pressure above local ambient times PToH, plus the
                            ' upstream junction's elevation for this pipe. For example, 20 psia
                            ' less 14.7 psia ambient is 5.3; with PToH 2.31 that gives 12.24 ft,
                            ' and adding a 50 ft elevation gives 62.24 ft.
                            TempArray(ptthru) = cvact * (pr * PToH(pt_dx, G) + JctObj(JctUp).PipeElevationFeet(NodeInd))
                        Else
                            ' Values at or below the GetSpecialOutputFlags(0, True) threshold are
                            ' stored as they are, with no ambient adjustment and no cvact.
                            TempArray(ptthru) = pr
                        End If
                    Else
                        ' Stored values are scaled only above the threshold, so values at or below
                        ' it are kept as they are.
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 28 ' hydraulic grade line at outlet
                If ConvertUnits Then
                    cvact = Convert_From_Feet(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        'get outlet pressure
                        pr = MaxMinPipePress(pt_dx, 2, False, False)
                        'Check for special condition
                        If pr > GetSpecialOutputFlags(0, True) Then
                            'Get the upstream and downstream junction numbers for the current pipe
                            GetPipeUpDownJcts(pt_dx, JctUp, JctDown)
                            'Need the number for the current Pipe so the function knows which elevation to use
                            NodeInd = PipeObj(pt_dx).Number
                            'Adjust outlet pressure by the ambient pressure external to the downstream junction
                            'Make sure the head is calculated relative to the same datum
                            pr = pr - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctDown).PipeElevationFeet(NodeInd), 0)
                            ' Same head formula as the inlet branch, but using the downstream
                            ' junction's ambient and elevation for this pipe.
                            TempArray(ptthru) = cvact * (pr * PToH(pt_dx, G) + JctObj(JctDown).PipeElevationFeet(NodeInd))
                        Else
                            TempArray(ptthru) = pr
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 29 ' energy grade line at inlet
                If ConvertUnits Then
                    cvact = Convert_From_Feet(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Selector 3 feeds the energy grade at the inlet. Apart from the selector,
                        ' the head calculation matches the hydraulic grade branch.
                        pr = MaxMinPipePress(pt_dx, 3, False, False)
                        'Check for special condition
                        If pr > GetSpecialOutputFlags(0, True) Then
                            'Get the upstream and downstream junction numbers for the current pipe
                            GetPipeUpDownJcts(pt_dx, JctUp, JctDown)
                            'Need the number for the current Pipe so the function knows which elevation to use
                            NodeInd = PipeObj(pt_dx).Number
                            'Make sure the head is calculated relative to the same datum
                            pr = pr - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctUp).PipeElevationFeet(NodeInd), 0)
                            ' Result is (pressure − ambient at the upstream pipe elevation) × PToH
                            ' + that elevation, then multiplied by cvact.
                            TempArray(ptthru) = cvact * (pr * PToH(pt_dx, G) + JctObj(JctUp).PipeElevationFeet(NodeInd))
                        Else
                            TempArray(ptthru) = pr
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 30 ' energy grade line at outlet
                If ConvertUnits Then
                    cvact = Convert_From_Feet(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Selector 4 with the downstream junction gives the outlet energy grade.
                        pr = MaxMinPipePress(pt_dx, 4, False, False)
                        'Check for special condition
                        If pr > GetSpecialOutputFlags(0, True) Then
                            'Get the upstream and downstream junction numbers for the current pipe
                            GetPipeUpDownJcts(pt_dx, JctUp, JctDown)
                            'Need the number for the current Pipe so the function knows which elevation to use
                            NodeInd = PipeObj(pt_dx).Number
                            'Make sure the head is calculated relative to the same datum
                            pr = pr - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctDown).PipeElevationFeet(NodeInd), 0)
                            ' Same formula as the inlet energy grade, with the downstream
                            ' junction's ambient and elevation.
                            TempArray(ptthru) = cvact * (pr * PToH(pt_dx, G) + JctObj(JctDown).PipeElevationFeet(NodeInd))
                        Else
                            TempArray(ptthru) = pr
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 31 ' friction head loss
                If ConvertUnits Then
                    cvact = Convert_From_Feet(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Friction head loss is the whole DP_PipeFriction times PToH. For example,
                        ' 10 psi with PToH 2.31 gives 23.1 ft.
                        TempArray(ptthru) = cvact * DP_PipeFriction(pt_dx) * PToH(pt_dx, G)
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 35 ' Pipe Inlet Temperature
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' SolutionStatus 8 or 10 yields the flag from GetSpecialOutputFlags(4,
                        ' False) in place of the inlet stagnation temperature.
                        If PipeObj(pt_dx).SolutionStatus = 8 Or PipeObj(pt_dx).SolutionStatus = 10 Then
                            pr = GetSpecialOutputFlags(4, False)
                        Else
                            pr = PipeObj(pt_dx).OutputTemperatureStag(1)
                        End If
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        TempArray(ptthru) = ConvertTemperature(pr, "", Units)
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 36 ' Pipe Outlet Temperature
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' The outlet reading excludes statuses 8 and 9; inlet readings exclude 8
                        ' and 10.
                        If PipeObj(pt_dx).SolutionStatus = 8 Or PipeObj(pt_dx).SolutionStatus = 9 Then
                            pr = GetSpecialOutputFlags(4, False)
                        Else
                            pr = PipeObj(pt_dx).OutputTemperatureStag(2)
                        End If
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        TempArray(ptthru) = ConvertTemperature(pr, "", Units)
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 37 ' Pipe Average Temperature
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' The average excludes statuses 8, 9 and 10, the union of the inlet and
                        ' outlet exclusions.
                        If PipeObj(pt_dx).SolutionStatus = 8 Or PipeObj(pt_dx).SolutionStatus = 10 Or PipeObj(pt_dx).SolutionStatus = 9 Then
                            pr = GetSpecialOutputFlags(4, False)
                        Else
                            ' Arithmetic mean of the two end stagnation temperatures. For example,
                            ' 520 and 540 give 530.
                            pr = 0.5 * (PipeObj(pt_dx).OutputTemperatureStag(1) + PipeObj(pt_dx).OutputTemperatureStag(2))
                        End If
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        TempArray(ptthru) = ConvertTemperature(pr, "", Units)
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 38 ' delta Temperature
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            If ConvertUnits Then
                                ' Each end is converted separately and then subtracted, so any
                                ' offset in the target scale cancels. For example, ends of 540 and
                                ' 520 in the base unit give a difference of 20 on any scale with
                                ' the same degree size.
                                TempVal = ConvertTemperature(.OutputTemperatureStag(2), "", Units)
                                TempArray(ptthru) = ConvertTemperature(.OutputTemperatureStag(1), "", Units) - TempVal
                            Else
                                TempArray(ptthru) = .OutputTemperatureStag(1) - .OutputTemperatureStag(2)
                            End If
                        End With
                    Else
                        If ConvertUnits Then
                            ' Stored values are already differences, so a plain delta-temperature
                            ' multiplier is used instead of ConvertTemperature.
                            cvact = Convert_From_DeltaRankine(Units)
                        End If
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 52 ' Pipe density
                If ConvertUnits Then cvact = Convert_From_lbm_ft3(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Density is taken from the pipe's rho and scaled from lbm/ft3.
                        TempArray(ptthru) = cvact * PipeObj(pt_dx).rho
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 61 ' Pipe Viscosity
                If ConvertUnits Then cvact = Convert_From_lbm_p_sec_ft(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Viscosity comes from PipeViscosity for the pipe index, not from a stored
                        ' field.
                        TempArray(ptthru) = cvact * PipeViscosity(pt_dx)
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 64 ' fluid thermal conductivity
                If ConvertUnits Then cvact = Convert_From_Btu_p_hr_ft_R(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Without heat transfer modeling, live rows receive the flag from
                        ' GetSpecialOutputFlags(3, False). File rows follow the usual threshold
                        ' rule instead.
                        If IsHeatTransferModeled() Then
                            TempArray(ptthru) = cvact * PipeObj(pt_dx).FluidThermalConductivity
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 67 ' fluid specific heat
                If ConvertUnits Then cvact = Convert_From_Btu_p_lbm_R(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        If IsHeatTransferModeled() Then
                            ' Specific heat follows the same heat-transfer check as thermal
                            ' conductivity.
                            TempArray(ptthru) = cvact * PipeObj(pt_dx).FluidSpecificHeat
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 68 ' vapor pressure
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        If VaporDataExists(PipeObj(pt_dx).FluidIndex) Then
                            ' The lower of the two end vapor pressures is reported. The elevation
                            ' of that same end sets the ambient for gauge units. For example,
                            ' vp(1) = 2 and vp(2) = 3 select end 1 and its elevation.
                            If PipeObj(pt_dx).vp(1) < PipeObj(pt_dx).vp(2) Then
                                pr = PipeObj(pt_dx).vp(1)
                                ElevTemp = PipeObj(pt_dx).PipeElevationFeet(1)
                            Else
                                pr = PipeObj(pt_dx).vp(2)
                                ElevTemp = PipeObj(pt_dx).PipeElevationFeet(2)
                            End If
                            If ConvertUnits Then
                                If Not IsPressAbsolute(Units) Then
                                    ' The ambient is looked up by elevation, not by pipe end
                                    ' index, unlike the inlet and outlet pressure branches.
                                    AMBP = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, ElevTemp, 0)
                                Else
                                    AMBP = 0.0!
                                End If
                                TempArray(ptthru) = ConvertPressure(pr, "", Units, AMBP)
                            Else
                                TempArray(ptthru) = pr
                            End If
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        ' File rows are converted only when ConvertUnits is set and the value is
                        ' above the threshold. Otherwise the stored value is copied.
                        If ConvertUnits AndAlso p > GetSpecialOutputFlags(0, True) Then
                            If Not IsPressAbsolute(Units) Then
                                ' Gauge conversion of a stored vapor pressure borrows the stored
                                ' inlet external pressure, OutType 157, as its ambient.
                                GetPipeIndexOrValueFromOutFile(Index, ptthru, 157, TimeStep, UseOutfile, pt_dx, AMBP)
                            Else
                                AMBP = 0.0!
                            End If
                            TempArray(ptthru) = ConvertPressure(p, "", Units, AMBP)
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 69 ' Pipe Heat Rate
                If ConvertUnits Then cvact = Convert_From_Btu_p_s(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        If IsHeatTransferModeled() Then
                            With PipeObj(pt_dx)
                                ' The solver's heat rate is copied as is, then scaled by the Btu/s
                                ' factor.
                                HeatVal = .HeatRateSolver
                            End With
                            TempArray(ptthru) = cvact * HeatVal
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 70 ' Pipe Heat Flux
                If ConvertUnits Then cvact = Convert_From_Btu_p_s_ft2(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        If IsHeatTransferModeled() Then
                            With PipeObj(pt_dx)
                                ' Heat flux is heat rate over the wetted surface, length times
                                ' reduced wetted perimeter. For example, 10 Btu/s over 100 ft with
                                ' a 1.57 ft perimeter gives about 0.0637 Btu/s·ft2.
                                HeatVal = .HeatRateSolver / (.LengthTotalFeet * .WettedPerimeter(diaChangeEnum.diaSolverReduced))
                            End With
                            TempArray(ptthru) = cvact * HeatVal
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 71, 72, 73, 165, 166, 167 ' fluid (71-73) and outer surface (165-167) temperatures: inlet, outlet, average
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' The path depends on VariableProperties. Values 0 and 1 use a short path,
                        ' 2 and 3 go by heat transfer model, and any other value leaves the slot
                        ' unchanged.
                        Select Case ComponentData.SystemData.VariableProperties
                            ' Statuses 8 to 10 receive the flag from GetSpecialOutputFlags(4,
                            ' False). Other statuses report the inlet stagnation temperature.
                            Case 0, 1
                                Select Case PipeObj(pt_dx).SolutionStatus
                                    Case 8 To 10
                                        TempArray(ptthru) = GetSpecialOutputFlags(4, False)
                                    Case Else
                                        TempVal = PipeObj(pt_dx).OutputTemperatureStag(1)
                                        If ConvertUnits Then
                                            TempArray(ptthru) = ConvertTemperature(TempVal, "", Units)
                                        Else
                                            TempArray(ptthru) = TempVal
                                        End If
                                End Select
                            Case 2, 3
                                With PipeObj(pt_dx)
                                    HTModel = .HeatTransferModel
                                    ' When XTSEnabled is set, the pipe is handled as adiabatic
                                    ' whatever model it has.
                                    If XTSEnabled Then
                                        HTModel = HT.Adiabatic
                                    End If
                                    ' Adiabatic and isothermal pipes report stagnation
                                    ' temperatures, the same values for fluid and outer surface
                                    ' types. Convective models read wall or surface data. HeatFlux
                                    ' and FixedHeatRate report a flag. Any other model leaves the
                                    ' slot unchanged.
                                    Select Case HTModel
                                        Case HT.Adiabatic, HT.Isothermal
                                            If OutType = 71 Or OutType = 165 Then
                                                Select Case PipeObj(pt_dx).SolutionStatus
                                                    Case 8, 10
                                                        TempVal = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        TempVal = .OutputTemperatureStag(1)
                                                End Select
                                            ElseIf OutType = 72 Or OutType = 166 Then
                                                Select Case PipeObj(pt_dx).SolutionStatus
                                                    Case 8, 9
                                                        TempVal = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        TempVal = .OutputTemperatureStag(2)
                                                End Select
                                            ElseIf OutType = 73 Or OutType = 167 Then
                                                Select Case PipeObj(pt_dx).SolutionStatus
                                                    Case 8 To 10
                                                        TempVal = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        TempVal = PipeObj(pt_dx).OutputTemperatureStag(1)
                                                        TempVal = TempVal + PipeObj(pt_dx).OutputTemperatureStag(2)
                                                        TempVal = 0.5 * TempVal
                                                End Select
                                            End If
                                            If ConvertUnits Then
                                                TempArray(ptthru) = ConvertTemperature(TempVal, "", Units)
                                            Else
                                                TempArray(ptthru) = TempVal
                                            End If
                                        Case HT.Convection, HT.Convection_HeatFlux, HT.Convection_HeatTrace, HT.BuriedPipe
                                            If OutType = 71 Then
                                                Select Case PipeObj(pt_dx).SolutionStatus
                                                    Case 8, 10
                                                        TempVal = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        ' Convective models take the inlet fluid temperature
                                                        ' from PipeWallHT section 0. The outlet uses section
                                                        ' NumSections.
                                                        TempVal = .PipeWallHT(1, 0)
                                                End Select
                                            ElseIf OutType = 72 Then
                                                Select Case PipeObj(pt_dx).SolutionStatus
                                                    Case 8, 9
                                                        TempVal = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        ' The outlet is the last wall section, so
                                                        ' NumSections must match the last valid column of
                                                        ' PipeWallHT.
                                                        TempVal = .PipeWallHT(1, .PipeWallHT.NumSections)
                                                End Select
                                            ElseIf OutType = 73 Then
                                                Select Case PipeObj(pt_dx).SolutionStatus
                                                    Case 8 To 10
                                                        TempVal = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        TWallIn = .PipeWallHT(1, 0)
                                                        TWallOut = .PipeWallHT(1, .PipeWallHT.NumSections)
                                                        TempVal = 0.5 * (TWallIn + TWallOut)
                                                End Select
                                            ElseIf OutType = 165 Then
                                                Select Case PipeObj(pt_dx).SolutionStatus
                                                    Case 8, 10
                                                        TempVal = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        ' The outer surface temperature at end 1 comes from
                                                        ' GetOuterSurfaceTemp. The average type uses the
                                                        ' mean of ends 1 and 2.
                                                        TempVal = GetOuterSurfaceTemp(pt_dx, 1, -1L)
                                                End Select
                                            ElseIf OutType = 166 Then
                                                Select Case PipeObj(pt_dx).SolutionStatus
                                                    Case 8, 9
                                                        TempVal = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        TempVal = GetOuterSurfaceTemp(pt_dx, 2, -1L)
                                                End Select
                                            ElseIf OutType = 167 Then
                                                Select Case PipeObj(pt_dx).SolutionStatus
                                                    Case 8 To 10
                                                        TempVal = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        TempVal = GetOuterSurfaceTemp(pt_dx, 1, -1L)
                                                        TempVal = TempVal + GetOuterSurfaceTemp(pt_dx, 2, -1L)
                                                        TempVal = 0.5 * TempVal
                                                End Select
                                            End If
                                            ' A negative temperature from the wall or surface data
                                            ' is replaced by the flag from
                                            ' GetSpecialOutputFlags(3, False) before any
                                            ' conversion.
                                            If TempVal < 0.0# Then
                                                TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                                            Else
                                                If ConvertUnits Then
                                                    TempArray(ptthru) = ConvertTemperature(TempVal, "", Units)
                                                Else
                                                    TempArray(ptthru) = TempVal
                                                End If
                                            End If
                                        ' Fixed flux and fixed rate models have no computed wall
                                        ' or surface temperature here, so every one of the six
                                        ' types reports the flag.
                                        Case HT.HeatFlux, HT.FixedHeatRate
                                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                                    End Select
                                End With
                        End Select
                    Else
                        If ConvertUnits AndAlso p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = ConvertTemperature(p, "", Units)
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 74 ' friction-only head loss per flow squared
                If ConvertUnits Then
                    cvact = Convert_From_s2_ft5(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            ' Zero flow reports 0, because the loss divided by flow squared would
                            ' otherwise divide by zero.
                            If .OutputFlowPipe <> 0.0# Then
                                FricPerDiam = f_factor(pt_dx, .OutputFlowPipe, -1.0, False, -1.0!, True, -1.0!) / .IDFeet(diaChangeEnum.diaSolverReduced)
                                FricTerm = FricPerDiam * .LengthTotalFeet
                                KFactor = GetPipeKFactor(pt_dx, -1.2201901E+20F)
                                ' For "Original Method" of specifying the Loss Factor, Leave the "new" length to zero
                                Select Case ComponentData.SystemData.AltLossFactorMethod
                                    Case 2, 3
                                        'Equivalent length calc
                                        EquivTerm = FricPerDiam * PipeObj(pt_dx).PipeTotalEquivLengthFeet
                                    Case Else
                                        EquivTerm = 0.0F
                                End Select
                                If FricTerm + KFactor + EquivTerm > 0.0F Then
                                    dptemp = DP_PipeFriction(pt_dx) * (FricTerm / (FricTerm + KFactor + EquivTerm))
                                Else
                                    dptemp = 0.0#
                                End If
                                ' The friction share is turned into head and divided by the square
                                ' of volumetric flow. For example, 8 psi × 2.31 = 18.48 ft at 2
                                ' ft3/s gives 4.62 s2/ft5. Abs keeps reverse flow positive.
                                DHDQ = cvact * Math.Abs(dptemp * PToH(pt_dx, G) / (.OutputFlowPipe / .rho) ^ 2)
                            Else
                                DHDQ = 0.0#
                            End If
                        End With
                        TempArray(ptthru) = DHDQ
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 78, 79 ' enthalpy flow at inlet (78) or outlet (79)
                If ConvertUnits Then cvact = Convert_From_Btu_p_s(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        If IsHeatTransferModeled() Then
                            With PipeObj(pt_dx)
                                If OutType = 78 Then
                                    ' Cp is evaluated at the chosen end's stagnation temperature
                                    ' and the pipe's average pressure. Enthalpy flow is then mass
                                    ' flow times the specific enthalpy at that end.
                                    Cp = CP_Fathom(.OutputTemperatureStag(1), .OutputPipePressureAverage(-1), PipeObj(pt_dx).FluidIndex)
                                    HeatVal = .OutputFlowPipe * Enthalpy(Cp, .OutputTemperatureStag(1), .OutputPipePressureAverage(-1), .FluidIndex)
                                Else
                                    Cp = CP_Fathom(.OutputTemperatureStag(2), .OutputPipePressureAverage(-1), PipeObj(pt_dx).FluidIndex)
                                    HeatVal = .OutputFlowPipe * Enthalpy(Cp, .OutputTemperatureStag(2), .OutputPipePressureAverage(-1), .FluidIndex)
                                End If
                                TempArray(ptthru) = cvact * HeatVal
                            End With
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 80 ' internal convection coefficient
                If ConvertUnits Then cvact = Convert_From_Btu_p_hr_ft2_R(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        If IsHeatTransferModeled() Then
                            With PipeObj(pt_dx)
                                ' Log-mean temperature is taken from the two end temperatures and
                                ' the ambient, and is passed to hc_internal for convective models
                                ' only.
                                TempVal = GetLogMeanTemperature(.OutputPipeTemperature(1), .OutputPipeTemperature(2), .AmbientTemperatureDegR)
                                ' Non-convective models get 0. A negative coefficient from
                                ' hc_internal is replaced by the flag below.
                                If .HeatTransferModel = HT.Convection Or .HeatTransferModel = HT.Convection_HeatFlux Or .HeatTransferModel = HT.Convection_HeatTrace Or .HeatTransferModel = HT.BuriedPipe Then
                                    HeatVal = hc_internal(pt_dx, .OutputFlowPipe, TempVal, .OutputPipePressureAverage(-1))
                                Else
                                    HeatVal = 0.0#
                                End If
                            End With
                            ' Zero is a valid reported value; only negative results become the
                            ' flag.
                            If HeatVal >= 0.0# Then
                                TempArray(ptthru) = cvact * HeatVal
                            Else
                                TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                            End If
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 81 ' overall heat transfer coefficient
                ' The area-based factor is multiplied by 3600 before use. For example, a base
                ' factor of 1 makes cvact 3600.
                If ConvertUnits Then cvact = Convert_From_Btu_p_hr_ft2_R(Units) * 3600.0#
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        If IsHeatTransferModeled() Then
                            With PipeObj(pt_dx)
                                TempVal = GetLogMeanTemperature(.OutputPipeTemperature(1), .OutputPipeTemperature(2), .AmbientTemperatureDegR)
                                ' When the log-mean temperature equals the ambient, the flag is
                                ' reported instead of the solver's overall coefficient.
                                If TempVal <> .AmbientTemperatureDegR Then
                                    TempArray(ptthru) = cvact * .OverallHeatTransferCoefficientSolver
                                Else
                                    TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                                End If
                            End With
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 82 ' heat transfer area
                If ConvertUnits Then cvact = Convert_From_Feet_Squared(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        If IsHeatTransferModeled() Then
                            With PipeObj(pt_dx)
                                Perim = .WettedPerimeter(diaChangeEnum.diaSolverReduced)
                                ' Area is wetted perimeter times length. When the first heat
                                ' transfer resistance is applied, it is further multiplied by that
                                ' resistance's HTAreaRatio. For example, 1.57 ft × 100 ft × 1.2
                                ' gives 188.4 ft2.
                                If .HTResistance(1).Applied <> 0 Then
                                    TempArray(ptthru) = cvact * Perim * .LengthTotalFeet * .HTResistance(1).HTAreaRatio
                                Else
                                    TempArray(ptthru) = cvact * Perim * .LengthTotalFeet
                                End If
                            End With
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 86 ' Friction Factor
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Zero flow reports 0 instead of calling f_factor.
                        If PipeObj(pt_dx).OutputFlowPipe <> 0.0# Then
                            TempArray(ptthru) = f_factor(pt_dx, PipeObj(pt_dx).OutputFlowPipe, -1.0, False, -1.0!, True, -1.0!)
                        Else
                            TempArray(ptthru) = 0.0#
                        End If
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 89 ' Reynolds Number
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' The Reynolds number uses the absolute flow, so reverse flow gives the
                        ' same positive value.
                        TempArray(ptthru) = Re_Fathom(pt_dx, Math.Abs(PipeObj(pt_dx).OutputFlowPipe), True)
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 92 ' Prandtl Number
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        If IsHeatTransferModeled() Then
                            With PipeObj(pt_dx)
                                TempVal = GetLogMeanTemperature(.OutputPipeTemperature(1), .OutputPipeTemperature(2), .AmbientTemperatureDegR)
                                If .HeatTransferModel = HT.Convection Or .HeatTransferModel = HT.Convection_HeatFlux Or .HeatTransferModel = HT.Convection_HeatTrace Or .HeatTransferModel = HT.BuriedPipe Then
                                    ' The returned Prandtl number is stored. pr and pr2 are passed
                                    ' as extra arguments to the call.
                                    TempArray(ptthru) = Calc_PrandtlNumber_and_ThermalCond(pt_dx, TempVal, .OutputPipePressureAverage(-1), pr, pr2)
                                Else
                                    TempArray(ptthru) = 0.0#
                                End If
                            End With
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 99 ' friction factor times length over diameter
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            If .OutputFlowPipe <> 0.0# Then
                                ' f·L/D uses the reduced inner diameter. For example, f 0.02, L
                                ' 100 ft and D 0.5 ft give 4.
                                TempArray(ptthru) = f_factor(pt_dx, .OutputFlowPipe, -1.0, False, -1.0!, True, -1.0!) * (.LengthTotalFeet / .IDFeet(diaChangeEnum.diaSolverReduced))
                            Else
                                TempArray(ptthru) = 0.0#
                            End If
                        End With
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 100 ' Pipe K factor of fittings
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        If PipeObj(pt_dx).OutputFlowPipe <> 0.0# Then
                            ' The fittings K is reported. For AltLossFactorMethod 2 or 3 it is
                            ' increased by f·Le/D, so equivalent length shows up as extra K.
                            TempArray(ptthru) = GetPipeKFactor(pt_dx, -1.2201901E+20F)
                            Select Case ComponentData.SystemData.AltLossFactorMethod
                                Case 2, 3
                                    ' For example, K 1 with Le 25 ft, f 0.02 and D 0.5 ft gives 1
                                    ' + 1 = 2.
                                    TempArray(ptthru) = TempArray(ptthru) + PipeObj(pt_dx).PipeTotalEquivLengthFeet * f_factor(pt_dx, PipeObj(pt_dx).OutputFlowPipe, -1.0, False, -1.0!, True, -1.0!) / PipeObj(pt_dx).IDFeet(diaChangeEnum.diaSolverReduced)
                            End Select
                        Else
                            TempArray(ptthru) = 0.0#
                        End If
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 101 ' Pipe K factor (Total)
                For ptthru = ptleft To pt
                    ' The file lookup reads OutType 99 (f·L/D), not 101. For live rows the p value
                    ' it returns is not used.
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, 99, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            If .OutputFlowPipe <> 0.0# Then
                                ' Total K is f·(L + Le)/D plus the fittings K. For example, f
                                ' 0.02, L 100, Le 25, D 0.5 and K 1 give 5 + 1 = 6.
                                TempArray(ptthru) = f_factor(pt_dx, .OutputFlowPipe, -1.0, False, -1.0!, True, -1.0!) * ((.LengthTotalFeet + .PipeTotalEquivLengthFeet) / .IDFeet(diaChangeEnum.diaSolverReduced)) + GetPipeKFactor(pt_dx, -1.2201901E+20F)
                            Else
                                TempArray(ptthru) = 0.0#
                            End If
                        End With
                    Else
                        pr = p
                        ' File rows build the total from two stored values. The f·L/D read
                        ' earlier, held in pr, is added to the stored OutType 100 fittings K.
                        GetPipeIndexOrValueFromOutFile(Index, ptthru, 100, TimeStep, UseOutfile, pt_dx, p)
                        TempArray(ptthru) = pr + p
                    End If
                Next ptthru
            Case 102 ' length total
                If ConvertUnits Then cvact = Convert_From_Feet(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Total length is scaled from feet.
                        TempArray(ptthru) = cvact * PipeObj(pt_dx).LengthTotalFeet
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 103 ' inner diameter
                If ConvertUnits Then cvact = Convert_From_Feet(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' GetTrueInput selects the diameter as entered. Otherwise the reduced
                        ' diameter used by the solver is reported.
                        If GetTrueInput Then
                            TempArray(ptthru) = cvact * PipeObj(pt_dx).IDFeet(diaChangeEnum.diaInput)
                        Else
                            TempArray(ptthru) = cvact * PipeObj(pt_dx).IDFeet(diaChangeEnum.diaSolverReduced)
                        End If
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 104 ' flow area
                ' When Units is not recognised, the factor comes from the first preferred unit in
                ' ParameterData.
                If UnitsExist(Units) Then
                    If ConvertUnits Then cvact = Convert_From_Feet_Squared(Units)
                Else
                    If ConvertUnits Then cvact = Convert_From_Feet_Squared(ComponentData.ParameterData.PreferredUnits(1))
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        If GetTrueInput Then
                            TempArray(ptthru) = cvact * PipeObj(pt_dx).Area(diaChangeEnum.diaInput)
                        Else
                            TempArray(ptthru) = cvact * PipeObj(pt_dx).Area(diaChangeEnum.diaSolverReduced)
                        End If
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 107 ' Pipe Heat Transfer Media Temp (ambient)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Only convective and buried models report the ambient temperature. Other
                        ' models receive the flag.
                        If PipeObj(pt_dx).HeatTransferModel = HT.Convection Or PipeObj(pt_dx).HeatTransferModel = HT.Convection_HeatFlux Or PipeObj(pt_dx).HeatTransferModel = HT.Convection_HeatTrace Or PipeObj(pt_dx).HeatTransferModel = HT.BuriedPipe Then
                            If ConvertUnits Then
                                TempArray(ptthru) = ConvertTemperature(PipeObj(pt_dx).AmbientTemperatureDegR, "", Units)
                            Else
                                TempArray(ptthru) = PipeObj(pt_dx).AmbientTemperatureDegR
                            End If
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If ConvertUnits AndAlso p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = ConvertTemperature(p, "", Units)
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 121 ' Pipe Cost
                If ConvertUnits Then
                    cvact = 1.0!
                End If
                ' The cost category and cost type come from the optimization settings when
                ' automated sizing is in use anywhere, and from the cost settings otherwise.
                If IsAutomatedSizingUsedAny() Then
                    ObjCategory = OptimizationData.ObjectiveCategory
                    CostType = OptimizationData.ObjectiveCostType(1)
                Else
                    ObjCategory = CostSettings.CostDataType
                    CostType = CostSettings.CostType(1)
                End If

                ' Engineering costs use a factor tied to the cost type. Monetary costs use a
                ' currency factor. Any other category keeps the cvact of 1 set above.
                If ObjCategory = Optimization_Mod.optobjCategoryEnum.optobjCatEngineering Then
                    If ConvertUnits Then
                        cvact = GetEngUnitConversionFactor(CostType, Units)
                    End If
                ElseIf ObjCategory = Optimization_Mod.optobjCategoryEnum.optobjCatMonetary Then
                    ' If Units is outside unit family 20, the preferred family-20 unit is used for
                    ' the factor.
                    If Not IsUnitsInFamily(20, Units) Then
                        If ConvertUnits Then
                            cvact = Convert_From_USDollars(ComponentData.ParameterData.PreferredUnits(20))
                        End If
                        ParamOrder = GetOutputParameterOrder(ComponentData.objtypesEnum.objtypePipe, 121)
                        ' Side effect: the pipe display order entry for OutType 121 is switched to
                        ' that preferred unit, so later displays use it.
                        ComponentData.OutputData.DisplayOrderPipe(ParamOrder).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(20)
                    Else
                        If ConvertUnits Then
                            cvact = Convert_From_USDollars(Units)
                        End If
                    End If
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Only pipes with OptimizeFlag of 1 or more report a cost. All others
                        ' receive the flag.
                        If PipeObj(pt_dx).OptimizeFlag >= 1 Then
                            TempArray(ptthru) = cvact * PipeObj(pt_dx).CostTypeAmount(0)
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 127 ' Pipe dynamic head
                If ConvertUnits Then cvact = Convert_From_Feet(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Dynamic head is the dynamic pressure times PToH, scaled from feet.
                        TempArray(ptthru) = cvact * DynPressureInPipe_Fathom(PipeObj(pt_dx).OutputFlowPipe, pt_dx) * PToH(pt_dx, G)
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 128 ' pipe residence time
                If ConvertUnits Then cvact = Convert_From_seconds(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            If .OutputFlowPipe <> 0.0# Then
                                ' Residence time is the fluid mass held in the pipe divided by
                                ' mass flow. For example, 0.2 ft2 × 100 ft × 62.4 = 1248 lbm at
                                ' 124.8 lbm/s gives 10 s. Zero flow reports 0.
                                TempArray(ptthru) = cvact * (.Area(diaChangeEnum.diaSolverReduced) * .LengthTotalFeet * .rho) / Math.Abs(.OutputFlowPipe)
                            Else
                                TempArray(ptthru) = 0.0#
                            End If
                        End With
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 129 ' equivalent pipe length
                If ConvertUnits Then cvact = Convert_From_Feet(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            FFactor = f_factor(pt_dx, .OutputFlowPipe, -1.0, False, -1.0!, True, -1.0!)
                            ' A zero friction factor or zero flow reports the flag, because the
                            ' K-based form below divides by FFactor.
                            If FFactor <> 0.0! And .OutputFlowPipe <> 0.0# Then
                                ' For "Original Method" of specifying the Loss Factor, Leave the "new" length to zero
                                Select Case ComponentData.SystemData.AltLossFactorMethod
                                    Case 2, 3
                                        TempArray(ptthru) = .LengthTotalFeet + .PipeTotalEquivLengthFeet
                                    Case Else
                                        ' Without methods 2 or 3, the fittings K is converted to
                                        ' length as K·D/f. For example, K 2, D 0.5 ft and f 0.02
                                        ' add 50 ft to a 100 ft pipe.
                                        TempArray(ptthru) = .LengthTotalFeet + GetPipeKFactor(pt_dx, -1.2201901E+20F) * .IDFeet(diaChangeEnum.diaSolverReduced) / FFactor
                                End Select
                                TempArray(ptthru) = cvact * TempArray(ptthru)
                            Else
                                TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 130 ' begin elevation
                If ConvertUnits Then cvact = Convert_From_Feet(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        TempArray(ptthru) = cvact * PipeObj(pt_dx).BeginElevFeet
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 131 ' end elevation
                If ConvertUnits Then cvact = Convert_From_Feet(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            ' The end elevation is the end of the last length segment, indexed by
                            ' NumLengthSegments.
                            TempArray(ptthru) = cvact * .LengthSegmentEndElevFeet(.NumLengthSegments)
                        End With
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 132 ' Pipe design factor
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' The design factor is read at the solver stage and is reported without
                        ' unit conversion.
                        TempArray(ptthru) = PipeObj(pt_dx).DesignFactor(diaChangeEnum.diaSolver)
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 133 ' Pipe design factor for losses
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' The losses design factor is reported as a plain value.
                        TempArray(ptthru) = PipeObj(pt_dx).DesignFactorLosses
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 134 ' Pipe design factor for heat transfer
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' The heat transfer design factor is reported as a plain value.
                        TempArray(ptthru) = PipeObj(pt_dx).DesignFactorHeatTransfer
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 137 ' Pipe specific volume
                If ConvertUnits Then
                    cvact = Convert_From_ft3_lbm(Units)
                End If
                For ptthru = ptleft To pt
                    ' The file lookup reads stored density, OutType 52, and the value is inverted
                    ' here. For example, 62.4 lbm/ft3 gives about 0.016 ft3/lbm before cvact.
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, 52, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        TempArray(ptthru) = cvact / PipeObj(pt_dx).rho
                    Else
                        ' Stored densities of zero or below receive the flag instead of being
                        ' divided into cvact.
                        If p > 0.0# Then
                            TempArray(ptthru) = cvact / p
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    End If
                Next ptthru
            Case 138 ' Pipe volume accumulation
                If ConvertUnits Then
                    cvact = Convert_From_Feet_Cubed(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    ' Steady analysis has no accumulation, so every row gets the flag. At step 0
                    ' the accumulation is reported as 0.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(ptthru) = 0.0#
                    Else
                        If pt_dx > 0 Then
                            With PipeObj(pt_dx)
                                ' Volume accumulation is the accumulated mass flow divided by
                                ' current density.
                                TempArray(ptthru) = cvact * (.OutputFlowAccPipe / .rho)
                            End With
                        Else
                            If p > GetSpecialOutputFlags(0, True) Then
                                TempArray(ptthru) = cvact * p
                            Else
                                TempArray(ptthru) = p
                            End If
                        End If
                    End If
                Next ptthru
            Case 139 ' Pipe mass accumulation
                If ConvertUnits Then
                    cvact = Convert_From_lbm(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(ptthru) = 0.0#
                    Else
                        If pt_dx > 0 Then
                            With PipeObj(pt_dx)
                                ' Mass accumulation reports OutputFlowAccPipe directly, scaled
                                ' from lbm.
                                TempArray(ptthru) = cvact * .OutputFlowAccPipe
                            End With
                        Else
                            If p > GetSpecialOutputFlags(0, True) Then
                                TempArray(ptthru) = cvact * p
                            Else
                                TempArray(ptthru) = p
                            End If
                        End If
                    End If
                Next ptthru
            Case 142 ' Pipe friction pressure drop
                If ConvertUnits Then
                    cvact = ConvertPressure(1.0!, "", Units, -1.0!)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' This is the full DP_PipeFriction with no split between friction and
                        ' fittings.
                        TempArray(ptthru) = cvact * DP_PipeFriction(pt_dx)
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 143 'model status
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Status codes are reported as raw numbers, without scaling.
                        TempArray(ptthru) = PipeObj(pt_dx).ModelStatus
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 144 'solution status
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        TempArray(ptthru) = PipeObj(pt_dx).SolutionStatus
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 145 'special condition
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        TempArray(ptthru) = PipeObj(pt_dx).SpecialConditionSolver
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 146 ' minimum submergence at the upstream junction
                If ConvertUnits Then cvact = Convert_From_Feet(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        GetPipeUpDownJcts(pt_dx, JctUp, JctDown)
                        ' Minimum submergence applies only when the upstream junction's JctType is
                        ' 2 to 4. It is computed from flow, density and reduced diameter.
                        Select Case JctObj(JctUp).JctType
                            Case 2 To 4
                                ' The same SubmergenceMin call serves both ends. Only the junction
                                ' type check differs between OutTypes 146 and 147.
                                TempArray(ptthru) = cvact * SubmergenceMin(PipeObj(pt_dx).OutputFlowPipe, PipeObj(pt_dx).rho, PipeObj(pt_dx).IDFeet(diaChangeEnum.diaSolverReduced))
                            Case Else
                                TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 147 ' minimum submergence at the downstream junction
                If ConvertUnits Then cvact = Convert_From_Feet(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        GetPipeUpDownJcts(pt_dx, JctUp, JctDown)
                        Select Case JctObj(JctDown).JctType
                            Case 2 To 4
                                TempArray(ptthru) = cvact * SubmergenceMin(PipeObj(pt_dx).OutputFlowPipe, PipeObj(pt_dx).rho, PipeObj(pt_dx).IDFeet(diaChangeEnum.diaSolverReduced))
                            Case Else
                                TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 148 ' pipe depth in the upstream tank
                If ConvertUnits Then cvact = Convert_From_Feet(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        GetPipeUpDownJcts(pt_dx, JctUp, JctDown)
                        ' Pipe depth exists only for JctType 2. It is read from that junction's
                        ' tank data for this pipe index.
                        Select Case JctObj(JctUp).JctType
                            Case 2
                                TempArray(ptthru) = cvact * JctObj(JctUp).JTank.PipeDepthFt(0, pt_dx)
                            Case Else
                                TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 149 ' pipe depth in the downstream tank
                If ConvertUnits Then cvact = Convert_From_Feet(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        GetPipeUpDownJcts(pt_dx, JctUp, JctDown)
                        Select Case JctObj(JctDown).JctType
                            Case 2
                                TempArray(ptthru) = cvact * JctObj(JctDown).JTank.PipeDepthFt(0, pt_dx)
                            Case Else
                                TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 150 ' submergence margin in the upstream tank
                If ConvertUnits Then cvact = Convert_From_Feet(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        GetPipeUpDownJcts(pt_dx, JctUp, JctDown)
                        Select Case JctObj(JctUp).JctType
                            Case 2
                                pr = JctObj(JctUp).JTank.PipeDepthFt(0, pt_dx)
                                pr2 = SubmergenceMin(PipeObj(pt_dx).OutputFlowPipe, PipeObj(pt_dx).rho, PipeObj(pt_dx).IDFeet(diaChangeEnum.diaSolverReduced))
                                ' The margin is pipe depth minus required submergence. For
                                ' example, 5 ft of depth with 3 ft required gives 2 ft. A negative
                                ' result means the depth is below the requirement.
                                TempArray(ptthru) = cvact * (pr - pr2)
                            Case Else
                                TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 151 ' submergence margin in the downstream tank
                If ConvertUnits Then cvact = Convert_From_Feet(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        GetPipeUpDownJcts(pt_dx, JctUp, JctDown)
                        Select Case JctObj(JctDown).JctType
                            Case 2
                                pr = JctObj(JctDown).JTank.PipeDepthFt(0, pt_dx)
                                pr2 = SubmergenceMin(PipeObj(pt_dx).OutputFlowPipe, PipeObj(pt_dx).rho, PipeObj(pt_dx).IDFeet(diaChangeEnum.diaSolverReduced))
                                TempArray(ptthru) = cvact * (pr - pr2)
                            Case Else
                                TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 153 ' scaling factor
                ' The decimal factor is divided by 100. For example, if Convert_From_decimal
                ' returns 1, cvact is 0.01, so a scaling factor of 100 reports as 1.
                If ConvertUnits Then cvact = Convert_From_decimal(Units) / 100.0!
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            TempArray(ptthru) = cvact * .ScalingFactor(diaChangeEnum.diaSolver)
                        End With
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 154 ' pipe volume
                If ConvertUnits Then
                    cvact = Convert_From_Feet_Cubed(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            ' Volume is reduced flow area times total length.
                            TempArray(ptthru) = cvact * .Area(diaChangeEnum.diaSolverReduced) * .LengthTotalFeet
                        End With
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 155 ' pipe Hedstrom number
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' VariableProperties 0 tests the system-wide viscosity model, and 1 tests
                        ' the pipe's own model. wa 4 and wa 8 choose between the two Hedstrom
                        ' routines. Other VariableProperties values leave the slot unchanged.
                        Select Case ComponentData.SystemData.VariableProperties
                            Case 0
                                If ComponentData.SystemData.ViscosityData.wa = 4 Then
                                    TempArray(ptthru) = HedstromNumber(pt_dx)
                                ElseIf ComponentData.SystemData.ViscosityData.wa = 8 Then
                                    TempArray(ptthru) = HedstromNumberHB(pt_dx)
                                Else
                                    TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                                End If
                            Case 1
                                If PipeObj(pt_dx).ViscosityData.wa = 4 Then
                                    TempArray(ptthru) = HedstromNumber(pt_dx)
                                ElseIf PipeObj(pt_dx).ViscosityData.wa = 8 Then
                                    TempArray(ptthru) = HedstromNumberHB(pt_dx)
                                Else
                                    TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                                End If
                        End Select
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 157 'external pressure at start of pipe
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' This is the same ambient that the inlet pressure branches subtract for
                        ' gauge units.
                        pr = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, pt_dx, 1, 0.0F, 0)
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        TempArray(ptthru) = ConvertPressure(pr, "", Units, -1.0!)
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 158 'external pressure at end of pipe
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' This is the same ambient that the outlet pressure branches subtract for
                        ' gauge units.
                        pr = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, pt_dx, 2, 0.0F, 0)
                    Else
                        pr = p
                    End If
                    If ConvertUnits Then
                        TempArray(ptthru) = ConvertPressure(pr, "", Units, -1.0!)
                    Else
                        TempArray(ptthru) = pr
                    End If
                Next ptthru
            Case 160 'minimum static pressure in pipe
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' Stored without unit conversion. The minimum and maximum pressure
                        ' branches read this value back and treat it as psig.
                        pr = MaxMinPipePress(pt_dx, 5, False, True)
                    Else
                        pr = p
                    End If
                    ' ConvertUnits is ignored here, so the value stays in the unit MaxMinPipePress
                    ' returns.
                    TempArray(ptthru) = pr
                Next ptthru
            Case 161 'max static pressure in pipe
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        pr = MaxMinPipePress(pt_dx, 6, False, True)
                    Else
                        pr = p
                    End If
                    TempArray(ptthru) = pr
                Next ptthru
            Case 163 ' Hazen-Williams effective factor
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            ' The effective Hazen-Williams factor is derived from the resistance
                            ' term R·Q² divided by HToP. For example, R 0.01 with flow 10 gives 1,
                            ' and HToP 2 makes pr 0.5.
                            pr = .OutputRPipe * .OutputFlowPipe ^ 2 / .HToP
                            TempArray(ptthru) = HazenWilliamsEffective(pt_dx, pr, .OutputFlowPipe)
                        End With
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 164 ' minimum pressure above vapor pressure
                If ConvertUnits Then
                    'default unit is psid
                    cvact = ConvertPressure(1.0!, "psid", Units, -1.0!)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            If VaporDataExists(.FluidIndex) Then
                                ' The margin over vapor pressure is computed at each end. The
                                ' smaller of the two is reported.
                                pr = MaxMinPipePress(pt_dx, 1, False, False) - .vp(1)
                                pr2 = MaxMinPipePress(pt_dx, 2, False, False) - .vp(2)
                                ' For example, an inlet of 20 with vp 2 gives 18, and an outlet of
                                ' 15 with vp 3 gives 12, so 12 times cvact is stored.
                                If pr < pr2 Then
                                    TempArray(ptthru) = cvact * pr
                                Else
                                    TempArray(ptthru) = cvact * pr2
                                End If
                            Else
                                TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 168 ' external convection coefficient
                If ConvertUnits Then cvact = Convert_From_Btu_p_hr_ft2_R(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        If IsHeatTransferModeled() Then
                            With PipeObj(pt_dx)
                                If .HeatTransferModel = HT.Convection Or .HeatTransferModel = HT.Convection_HeatFlux Or .HeatTransferModel = HT.Convection_HeatTrace Or .HeatTransferModel = HT.BuriedPipe Then
                                    ' Only convective and buried models report the solver's
                                    ' average external coefficient. Other models give 0.
                                    HeatVal = .Output_hcExtAvg
                                Else
                                    HeatVal = 0.0#
                                End If
                            End With
                            ' Negative coefficients are replaced by the flag. Zero is reported as
                            ' 0.
                            If HeatVal >= 0.0# Then
                                TempArray(ptthru) = cvact * HeatVal
                            Else
                                TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                            End If
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 171 ' Pipe original cost
                If ConvertUnits Then
                    cvact = 1.0!
                End If
                If IsAutomatedSizingUsedAny() Then
                    ObjCategory = OptimizationData.ObjectiveCategory
                    CostType = OptimizationData.ObjectiveCostType(1)
                Else
                    ObjCategory = CostSettings.CostDataType
                    CostType = CostSettings.CostType(1)
                End If

                If ObjCategory = Optimization_Mod.optobjCategoryEnum.optobjCatEngineering Then
                    If ConvertUnits Then
                        cvact = GetEngUnitConversionFactor(CostType, Units)
                    End If
                ElseIf ObjCategory = Optimization_Mod.optobjCategoryEnum.optobjCatMonetary Then
                    If Not IsUnitsInFamily(20, Units) Then
                        If ConvertUnits Then
                            cvact = Convert_From_USDollars(ComponentData.ParameterData.PreferredUnits(20))
                        End If
                        ' As for OutType 121, the display units for OutType 171 are switched to
                        ' the preferred family-20 unit.
                        ParamOrder = GetOutputParameterOrder(ComponentData.objtypesEnum.objtypePipe, 171)
                        ComponentData.OutputData.DisplayOrderPipe(ParamOrder).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(20)
                    Else
                        If ConvertUnits Then
                            cvact = Convert_From_USDollars(Units)
                        End If
                    End If
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' The original total cost is reported only for pipes with OptimizeFlag of
                        ' 1 or more.
                        If PipeObj(pt_dx).OptimizeFlag >= 1 Then
                            TempArray(ptthru) = cvact * PipeObj(pt_dx).OriginalTotalCost
                        Else
                            TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If p > GetSpecialOutputFlags(0, True) Then
                            TempArray(ptthru) = cvact * p
                        Else
                            TempArray(ptthru) = p
                        End If
                    End If
                Next ptthru
            Case 172 ' friction head loss per flow squared
                If ConvertUnits Then
                    cvact = Convert_From_s2_ft5(Units)
                End If
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            If .OutputFlowPipe <> 0.0# Then
                                ' Unlike OutType 74, the whole friction drop is used here, not
                                ' just its friction share. For example, 10 psi × 2.31 at 2 ft3/s
                                ' gives 5.775 s2/ft5.
                                DHDQ = cvact * Math.Abs(DP_PipeFriction(pt_dx) * PToH(pt_dx, G) / (.OutputFlowPipe / .rho) ^ 2)
                            Else
                                DHDQ = 0.0#
                            End If
                        End With
                        TempArray(ptthru) = DHDQ
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case 173 ' Pipe Critical Reynolds Number
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        ' The critical Reynolds number is computed only for viscosity model wa 8,
                        ' with the Hedstrom number from HedstromNumberHB. Other models receive the
                        ' flag.
                        Select Case ComponentData.SystemData.VariableProperties
                            Case 0
                                If ComponentData.SystemData.ViscosityData.wa = 8 Then
                                    TempArray(ptthru) = ReCriticalHerschelBulkley(pt_dx, HedstromNumberHB(pt_dx))
                                Else
                                    TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                                End If
                            Case 1
                                If PipeObj(pt_dx).ViscosityData.wa = 8 Then
                                    TempArray(ptthru) = ReCriticalHerschelBulkley(pt_dx, HedstromNumberHB(pt_dx))
                                Else
                                    TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                                End If
                        End Select
                    Else
                        TempArray(ptthru) = p
                    End If
                Next ptthru
            Case 174 ' Pipe fluid mass
                If ConvertUnits Then cvact = Convert_From_lbm(Units)
                For ptthru = ptleft To pt
                    GetPipeIndexOrValueFromOutFile(Index, ptthru, OutType, TimeStep, UseOutfile, pt_dx, p)
                    If pt_dx > 0 Then
                        With PipeObj(pt_dx)
                            ' Fluid mass is area times length times density. For example, 0.2 ft2
                            ' × 100 ft × 62.4 lbm/ft3 gives 1248 lbm.
                            TempArray(ptthru) = cvact * .Area(diaChangeEnum.diaSolverReduced) * .LengthTotalFeet * .rho
                        End With
                    Else
                        TempArray(ptthru) = cvact * p
                    End If
                Next ptthru
            Case Else 'all other types
                For ptthru = ptleft To pt
                    ' Unhandled OutTypes fill every slot in the range with the flag and never
                    ' consult the output file.
                    TempArray(ptthru) = GetSpecialOutputFlags(3, False)
                Next ptthru
        End Select
    End Sub

End Module
