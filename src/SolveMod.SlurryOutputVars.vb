Partial Module SolveMod

    ' ***************************************************************
    ' * Results of Analysis are placed into array "." as specified by*
    ' * the OutType variable in Temp. Array with dimensions:        *
    ' * (Interval = NumActiveLoopPts)
    ' * Note: SlurryOutput are stored and retreived by the index of *
    ' *       the dataobject ID value (not index)                   *
    ' ***************************************************************
    ''' <summary>
    ''' <para>If TimeStep not specified, the result is dependant on analysis type and UseOutputFile flag.</para>
    ''' </summary>
    ''' <param name="TimeStep">time step to be retrieved, if not specified, solution is for current time step (-1) unless UseOutputFile is true where TimeStep is set to first time step (=0).</param>
    Friend Sub GetSlurryOutputVars(ByRef NumDataObjs As Integer, ByRef RowPipeIndex() As Integer,
                                 ByRef TempArray() As Double,
                                 ByRef OutType As SlurryOutputEnum,
                                 ByRef Units As String,
                                 ByRef Index As Integer,
                                 Optional ByRef ConvertUnits As Boolean = True,
                                 Optional ByVal TimeStep As Integer = -1,
                                 Optional ByRef UseOutputFile As Boolean = False)
        ' ConvFrom is a Single, so every converted result carries only about seven significant
        ' digits from the unit factor. It stays at its default until either the ConvertUnits test
        ' below or a case's own ConvertUnits branch sets it.
        Dim ConvFrom As Single
        ' PipeIndex is refilled by the reader on every row. A value above zero names an entry in
        ' PipeObj whose live results are used, and any other value means the row's value came back
        ' in Spec instead.
        Dim PipeIndex As Integer
        ' A and NLP are the first and last row of the loop that every case runs. i is both the
        ' TempArray slot written and the row number handed to the reader, so the two always stay
        ' in step.
        Dim A, i, NLP As Integer
        ' Work on a copy so the caller's UseOutputFile flag is never changed here, even though it
        ' is passed ByRef.
        Dim UseOutFile As Boolean = UseOutputFile
        ' Spec carries a value read from the output file. It is either a number in the base unit
        ' the case expects or a flag code at or below the GetSpecialOutputFlags(0, True)
        ' threshold, which is why most cases test it before scaling.
        Dim Spec As Double
        ' FluidIndex picks the SystemData.ProjectFluid entry used by the current pipe. It is
        ' reloaded from the pipe on each row that needs fluid data, so a value left over from an
        ' earlier row is never relied on.
        Dim FluidIndex As Integer

        ' Steady and water-hammer analyses ignore the TimeStep argument. A full listing (Index =
        ' -1) reads step 0 from the output file when UseOutputFile is set, otherwise the current
        ' solution. A single row (Index > 0) always comes from the current solution, even if
        ' UseOutputFile is True.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            ' Index -1 is the full-listing request. Its time step depends only on the caller's
            ' UseOutputFile flag, while the local UseOutFile copy keeps that same value.
            If Index = -1 Then
                ' Example: a steady run with Index -1 and UseOutputFile True gives TimeStep 0 with
                ' UseOutFile still True, so every row is read from the first stored step of the
                ' file.
                If UseOutputFile = True Then
                    TimeStep = 0
                Else
                    TimeStep = -1
                End If
            Else
                ' Clearing only the local copy makes the reader take the live pipe values for this
                ' one row, and the caller's own flag is left as it was passed.
                UseOutFile = False
                TimeStep = -1
            End If
        ElseIf TimeStep = -1 And UseOutFile = True Then
            ' The visual report window's step is used only while that window is the active primary
            ' window. In every other case the output window's current step is taken, even if that
            ' window is not on screen.
            If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then
                TimeStep = FORMVisual.CurrentStep
            Else
                TimeStep = FORMOutput.CurrentStep
            End If
            ' UseOutFile is already True on this path, so this branch only keeps it set. A
            ' negative current step leaves TimeStep negative, and that negative value is what the
            ' reader receives.
            If TimeStep >= 0 Then
                UseOutFile = True
            End If
        End If

        ' Index picks the rows to fill. A positive Index fills only that row. -1 fills rows 1 to
        ' MSSlurryOutput.NumItems. Any other value fills rows 1 to NumDataObjs. Rows are 1-based
        ' and written at TempArray(i), so TempArray must reach index NLP. When NLP is below A, for
        ' example zero items, no row is written.
        If (Index > 0) Then
            ' Example: Index 7 gives A = NLP = 7. The loop runs once and writes only TempArray(7),
            ' and every other slot of the array is left untouched.
            A = Index
            NLP = Index
        ElseIf (Index = -1) Then
            ' Example: with MSSlurryOutput.NumItems equal to 12, rows 1 through 12 are filled,
            ' whatever NumDataObjs holds.
            A = 1
            NLP = MSSlurryOutput.NumItems
        Else
            ' This branch covers Index 0 and every negative value other than -1. NumDataObjs is
            ' read here and nowhere else in the routine.
            A = 1
            NLP = NumDataObjs
        End If


        ' With ConvertUnits False every case multiplies by exactly 1. Values then stay in the base
        ' unit each case reads from, such as ft/ft, lbm/s, m/s or mm.
        If (ConvertUnits = False) Then
            ' When ConvertUnits is True, ConvFrom is instead set inside each case, just before
            ' that case's loop. A case that applies no unit factor, such as the Reynolds number or
            ' the friction factors, never reads ConvFrom at all.
            ConvFrom = 1.0
        End If


        ' Each case follows one pattern. It sets its factor once, then for every row it calls the
        ' reader with OutType in integer form and writes exactly one value to TempArray(i): a
        ' scaled number, a file value, or a flag from GetSpecialOutputFlags.
        Select Case OutType
            ' Example: if Convert_From_decimal gives 100 for the requested Units, a solids volume
            ' fraction of 0.25 is reported as 25. With ConvertUnits False it stays 0.25.
            Case SlurryOutputEnum.FractionSolids 'Xv = Cv/(Cd - Cm(Cd-1) = E
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_decimal(Units)
                End If
                For i = A To NLP
                    ' The reader gives either a live pipe (PipeIndex > 0), whose object values are
                    ' used, or a value from the output file in Spec. Every case below branches on
                    ' PipeIndex in the same way.
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        ' A pipe with a nonzero SolutionStatus gets flag 4 instead of a number.
                        ' Flag 3 is used elsewhere in this routine when a value does not apply to
                        ' the current setup.
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            ' The solids fraction belongs to the project fluid, not to the pipe.
                            ' Every pipe that shares a FluidIndex reports the same value.
                            FluidIndex = PipeObj(PipeIndex).FluidIndex
                            TempArray(i) = ConvFrom * SystemData.ProjectFluid(FluidIndex).SolidVolFraction
                        End If
                    Else
                        ' Only values above the GetSpecialOutputFlags(0, True) threshold are real
                        ' numbers and get scaled. Values at or below it are flag codes and are
                        ' copied unchanged, so the unit factor cannot turn a flag into a plausible
                        ' number.
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' The mass-based fraction follows the volume-based case step for step, but reads
            ' SolidMassFraction of the pipe's fluid. Every pipe on the same FluidIndex again
            ' reports one value.
            Case SlurryOutputEnum.FractionSolidsMassBased
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_decimal(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            FluidIndex = PipeObj(PipeIndex).FluidIndex
                            TempArray(i) = ConvFrom * SystemData.ProjectFluid(FluidIndex).SolidMassFraction
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' Unlike the fraction cases, the mixture specific gravity comes from the pipe's own
            ' SLROutput_Sm. It can therefore differ from pipe to pipe even when the pipes share a
            ' fluid.
            Case SlurryOutputEnum.SpecificGravitySlurryMixture
                If (ConvertUnits = True) Then
                    ' The stored value is in S.G. water. The factor goes from S.G. water to
                    ' lbm/ft3 and then to the requested Units.
                    ConvFrom = Convert_From_lbm_ft3(Units) * Convert_To_lbm_ft3("S.G. water")
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            TempArray(i) = ConvFrom * PipeObj(PipeIndex).SLROutput_Sm
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' The density reported is DensitySolids of the project fluid, not a per-pipe mixture
            ' value. Fluid-level data are shown for each pipe that uses that fluid.
            Case SlurryOutputEnum.DensityOfSlurryMixture
                If (ConvertUnits = True) Then
                    ' DensitySolids is held in CP_DENSITY_UNITS. The factor goes from those units
                    ' to lbm/ft3 and then to Units.
                    ConvFrom = Convert_From_lbm_ft3(Units) * Convert_To_lbm_ft3(CP_DENSITY_UNITS)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            FluidIndex = PipeObj(PipeIndex).FluidIndex
                            ' With no solids added, a density of solids has no meaning, so flag 3
                            ' is returned.
                            If (SystemData.ProjectFluid(FluidIndex).NumSolidsAdded = 0) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(i) = ConvFrom * SystemData.ProjectFluid(FluidIndex).DensitySolids
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' The flow specific gravity uses the pipe's SLROutput_Sf and the same S.G. water to
            ' lbm/ft3 chain as the mixture case. A unit change for one of the two should be
            ' mirrored in the other.
            Case SlurryOutputEnum.SpecificGravitySlurryFlow
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_lbm_ft3(Units) * Convert_To_lbm_ft3("S.G. water")
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            TempArray(i) = ConvFrom * PipeObj(PipeIndex).SLROutput_Sf
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' The liquid gradient is gated only on SolutionStatus. Unlike im and jm below, it is
            ' still reported when the fluid has no solids added.
            Case SlurryOutputEnum.HeadGradientLiquid_if
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_FtPerFt(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            TempArray(i) = ConvFrom * PipeObj(PipeIndex).SLROutput_if
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i

            ' im is reported only for a solved pipe whose fluid has at least one solid added. A
            ' solved pipe with clear fluid gets flag 3, and an unsolved pipe gets flag 4 first.
            Case SlurryOutputEnum.HeadGradientMixture_im
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_FtPerFt(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            If (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(i) = ConvFrom * PipeObj(PipeIndex).SLROutput_im
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i

            ' jm uses the same gating order as im: flag 4 for an unsolved pipe, then flag 3 for a
            ' fluid with no solids, then the pipe's SLROutput_jm scaled from ft/ft.
            Case SlurryOutputEnum.HeadGradientMixture_jm
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_FtPerFt(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            If (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else

                                TempArray(i) = ConvFrom * PipeObj(PipeIndex).SLROutput_jm
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i

            ' Live values come from the pipe's own mu, and the factor goes straight from lbm/(ft
            ' s) to Units with no intermediate step.
            Case SlurryOutputEnum.DynamicViscosity_Poise 'mu, dynamic viscosity (force sec/area)
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_lbm_p_sec_ft(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            FluidIndex = PipeObj(PipeIndex).FluidIndex
                            TempArray(i) = ConvFrom * PipeObj(PipeIndex).mu
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' The carrier viscosity is a fluid property taken through FluidIndex, so every solved
            ' pipe on the same fluid shows the same number.
            Case SlurryOutputEnum.ViscosityCarrierPureFluid_Cp 'ViscCarrPureFl
                If (ConvertUnits = True) Then
                    ' ViscosityPureFluid is held in Pa-sec, hence the Pa-sec to lbm/(ft s) to
                    ' Units chain.
                    ConvFrom = Convert_From_lbm_p_sec_ft(Units) * Convert_To_lbm_p_sec_ft("Pa-sec")
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            FluidIndex = PipeObj(PipeIndex).FluidIndex
                            TempArray(i) = ConvFrom * SystemData.ProjectFluid(FluidIndex).ViscosityPureFluid
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' The gating here runs in a fixed order: an unsolved pipe gives flag 4, the minimal
            ' calculation method gives flag 3, and a fluid with no solids gives flag 3. Only after
            ' these does SLROutput_V50 get scaled.
            Case SlurryOutputEnum.SettlingVelocity_V50
                If (ConvertUnits = True) Then
                    ' The SLROutput velocities read here are held in m/s, not ft/s. The factor
                    ' goes from m/s to ft/s and then to Units.
                    ConvFrom = Convert_From_FPS(Units) * Convert_to_FPS("meters/sec")
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        ElseIf (SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            FluidIndex = PipeObj(PipeIndex).FluidIndex
                            If (SystemData.ProjectFluid(FluidIndex).NumSolidsAdded = 0) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(i) = ConvFrom * PipeObj(PipeIndex).SLROutput_V50
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' Vt50 is stricter than V50. Any calculation method other than detailed gives flag 3,
            ' not just the minimal one.
            Case SlurryOutputEnum.TerminalSettlingVelocity_Vt50
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_FPS(Units) * Convert_to_FPS("meters/sec")
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        ElseIf (SystemData.SlurryCalcMethod <> slurrycalcEnum.slurrycalcDetailed) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            FluidIndex = PipeObj(PipeIndex).FluidIndex
                            If (SystemData.ProjectFluid(FluidIndex).NumSolidsAdded = 0) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(i) = ConvFrom * PipeObj(PipeIndex).SLROutput_Vt50
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' Vsm50 has no calculation-method test. Only SolutionStatus and the presence of solids
            ' decide whether SLROutput_Vsm50 is reported.
            Case SlurryOutputEnum.SettlingVelocity_Vsm50
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_FPS(Units) * Convert_to_FPS("meters/sec")
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            FluidIndex = PipeObj(PipeIndex).FluidIndex
                            If (SystemData.ProjectFluid(FluidIndex).NumSolidsAdded = 0) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(i) = ConvFrom * PipeObj(PipeIndex).SLROutput_Vsm50
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i

            ' Flag 4 for an unsolved pipe comes first, then flag 3 for the minimal method, then
            ' flag 3 for a fluid with no solids. Only a pipe passing all three checks reports
            ' SLROutput_M.
            Case SlurryOutputEnum.Model_LiquidReynoldsNumber 'Rew
                ' The Reynolds number is dimensionless, so no unit factor is applied, and a file
                ' value is copied as-is.
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        ElseIf (SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = PipeObj(PipeIndex).SLROutput_M
                        End If
                    Else
                        TempArray(i) = Spec
                    End If
                Next i

            ' d50 is available under any calculation method except the minimal one. Example: with
            ' mm as the stored unit, 0.2 mm converts through feet to whatever length Units names.
            Case SlurryOutputEnum.particlediam_d50
                If (ConvertUnits = True) Then
                    ' Particle diameters are held in mm. The factor goes from mm to feet and then
                    ' to Units.
                    ConvFrom = Convert_From_Feet(Units) * Convert_To_Feet("mm")
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        ElseIf (SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = ConvFrom * PipeObj(PipeIndex).SLROutput_d50
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' d85 needs the detailed calculation method, the same rule as Vt50. Any other method
            ' gives flag 3 even when solids are present.
            Case SlurryOutputEnum.particlediam_d85
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_Feet(Units) * Convert_To_Feet("mm")
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        ElseIf (SystemData.SlurryCalcMethod <> slurrycalcEnum.slurrycalcDetailed) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = ConvFrom * PipeObj(PipeIndex).SLROutput_d85
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' The inside diameter is geometry, so it is reported without checking SolutionStatus.
            Case SlurryOutputEnum.Model_ID
                ' Both the live IDFeet and a file value are multiplied by ConvFrom with no
                ' flag-threshold test. Example: IDFeet 0.5 and a factor of 12 for the requested
                ' Units would give 6.
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_Feet(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        TempArray(i) = ConvFrom * PipeObj(PipeIndex).IDFeet
                    Else
                        TempArray(i) = ConvFrom * Spec
                    End If
                Next i
            ' The factor converts from feet because a ft/ft gradient times a length in feet gives
            ' a head in feet.
            Case SlurryOutputEnum.HeadLoss_if_Length
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_Feet(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            ' With no solids, the liquid gradient if is used, otherwise the
                            ' mixture gradient im. Either gradient is multiplied by the total
                            ' length plus the equivalent length of fittings. Example: if = 0.02
                            ' ft/ft, length 500 ft and equivalent length 100 ft give 0.02 * 600 =
                            ' 12 ft of head.
                            If (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                                TempArray(i) = ConvFrom * PipeObj(PipeIndex).SLROutput_if * (PipeObj(PipeIndex).LengthTotalFeet _
                                                                       + PipeObj(PipeIndex).PipeTotalEquivLengthFeet)
                            Else
                                TempArray(i) = ConvFrom * PipeObj(PipeIndex).SLROutput_im * (PipeObj(PipeIndex).LengthTotalFeet _
                                + PipeObj(PipeIndex).PipeTotalEquivLengthFeet)
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i

            ' Unlike the if/im head loss, this case does not fall back to the liquid gradient when
            ' there are no solids; it returns flag 3. Otherwise jm is multiplied by the same total
            ' plus equivalent length.
            Case SlurryOutputEnum.HeadLoss_jm_Length
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_Feet(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            If (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else

                                TempArray(i) = ConvFrom * PipeObj(PipeIndex).SLROutput_jm * (PipeObj(PipeIndex).LengthTotalFeet _
                                + PipeObj(PipeIndex).PipeTotalEquivLengthFeet)
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i

            ' The result is treated as psid. The live value is built from OutputRPipe,
            ' OutputFlowPipe and DP_PipeHydro of the solved pipe, while a file value is scaled
            ' only when it is above the flag threshold.
            Case SlurryOutputEnum.PressureDrop_dp 'dp0b
                '20200122 - new equaitons for slurry dp:
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_psid(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        'calculate dp based on slope (hgrad) and roughess of last iteration

                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            ' The friction part is R times flow squared, so it is never negative
                            ' whatever the flow direction; the hydrostatic part from DP_PipeHydro
                            ' is then added. Example: R = 0.002 and flow 10 give 0.2 before the
                            ' hydrostatic term.
                            TempArray(i) = ConvFrom * (PipeObj(PipeIndex).OutputRPipe * PipeObj(PipeIndex).OutputFlowPipe ^ 2 + DP_PipeHydro(PipeIndex))
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i

            ' Velocity has no SolutionStatus check. A file value is scaled with no flag-threshold
            ' test, the same as the flow-rate cases that follow.
            Case SlurryOutputEnum.Velocity_V 'V
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_FPS(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        With PipeObj(PipeIndex)
                            ' Mass flow over area times density gives velocity. Example: 62.4
                            ' lbm/s through 1 ft2 at 62.4 lbm/ft3 gives 1 ft/s. The sign of the
                            ' flow is kept, so reverse flow gives a negative velocity.
                            TempArray(i) = ConvFrom * .OutputFlowPipe / (.Area * .rho)
                        End With
                    Else
                        TempArray(i) = ConvFrom * Spec
                    End If
                Next i


            ' The total mass flow is the pipe's OutputFlowPipe taken directly, with its sign.
            ' Reverse flow therefore stays negative after conversion.
            Case SlurryOutputEnum.MassFlowRate_Q
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_from_lbm_s(Units, -1)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        TempArray(i) = ConvFrom * PipeObj(PipeIndex).OutputFlowPipe
                    Else
                        TempArray(i) = ConvFrom * Spec
                    End If
                Next i

            ' Solids mass flow has no SolutionStatus check. It is gated only on the fluid having
            ' solids, and gets flag 3 when none are added.
            Case SlurryOutputEnum.MassFlowRateSolids_Q
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_from_lbm_s(Units, -1)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        FluidIndex = PipeObj(PipeIndex).FluidIndex
                        If (SystemData.ProjectFluid(FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            ' Solids mass flow is total mass flow times the fluid's solids mass
                            ' fraction, and the liquid part uses 1 minus that fraction. Example:
                            ' 100 lbm/s at 0.3 gives 30 lbm/s solids and 70 lbm/s liquid.
                            TempArray(i) = ConvFrom * PipeObj(PipeIndex).OutputFlowPipe * SystemData.ProjectFluid(FluidIndex).SolidMassFraction
                        End If
                    Else
                        TempArray(i) = ConvFrom * Spec
                    End If
                Next i

            ' Because the liquid part uses 1 minus the same SolidMassFraction, the solids and
            ' liquid rows for one pipe always add back to the total mass flow before unit scaling.
            Case SlurryOutputEnum.MassFlowRateLiquid_Q
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_from_lbm_s(Units, -1)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        FluidIndex = PipeObj(PipeIndex).FluidIndex
                        If (SystemData.ProjectFluid(FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = ConvFrom * PipeObj(PipeIndex).OutputFlowPipe * (1 - SystemData.ProjectFluid(FluidIndex).SolidMassFraction)
                        End If
                    Else
                        TempArray(i) = ConvFrom * Spec
                    End If
                Next i
            ' Volumetric flow is reported for clear fluids as well. No solids test and no
            ' SolutionStatus test are made here.
            Case SlurryOutputEnum.VolumetricFlowRate_Q
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_CFS(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        ' Volumetric flow is mass flow divided by density. Example: 124.8 lbm/s at
                        ' 62.4 lbm/ft3 gives 2 ft3/s.
                        TempArray(i) = ConvFrom * PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho
                    Else
                        TempArray(i) = ConvFrom * Spec
                    End If
                Next i
            ' Example: 2 ft3/s of mixture at a solids volume fraction of 0.1 gives 0.2 ft3/s of
            ' solids.
            Case SlurryOutputEnum.VolumetricFlowRateSolids_Q
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_CFS(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        FluidIndex = PipeObj(PipeIndex).FluidIndex
                        If (SystemData.ProjectFluid(FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            ' The solids volume share uses the volume fraction, not the mass
                            ' fraction used for the mass flows above.
                            TempArray(i) = ConvFrom * PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho * SystemData.ProjectFluid(FluidIndex).SolidVolFraction
                        End If
                    Else
                        TempArray(i) = ConvFrom * Spec
                    End If
                Next i

            ' The liquid row uses 1 minus SolidVolFraction, so for the same pipe the solids and
            ' liquid volumetric rows add up to the total volumetric flow.
            Case SlurryOutputEnum.VolumetricFlowRateLiquid_Q
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_CFS(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        FluidIndex = PipeObj(PipeIndex).FluidIndex
                        If (SystemData.ProjectFluid(FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = ConvFrom * PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho * (1 - SystemData.ProjectFluid(FluidIndex).SolidVolFraction)
                        End If
                    Else
                        TempArray(i) = ConvFrom * Spec
                    End If
                Next i
            ' No unit factor is applied and no SolutionStatus check is made. The friction term
            ' divided by HToP is narrowed to Single before it is passed to HazenWilliamsEffective,
            ' and a file value is copied as it is.
            Case SlurryOutputEnum.HydraulicGradeLine_p2ft
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        With PipeObj(PipeIndex)
                            'calculate dp based on slope (hgrad) and roughess of last iteration
                            TempArray(i) = HazenWilliamsEffective(PipeIndex, CSng(.OutputRPipe * .OutputFlowPipe ^ 2 / .HToP), .OutputFlowPipe)
                        End With
                    Else
                        TempArray(i) = Spec
                    End If
                Next i

            ' The factor goes from degrees, so PipeAngle is treated as degrees. A file value is
            ' scaled without a flag-threshold test.
            Case SlurryOutputEnum.AzimuthOfPipe_Beta
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_DegreesAngle(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        With PipeObj(PipeIndex)
                            ' Azimuth is reported only for single-segment pipes. Multi-segment
                            ' pipes get flag 4, the same flag used for unsolved pipes.
                            If (.NumLengthSegments = 1) Then
                                TempArray(i) = ConvFrom * .PipeAngle
                            Else
                                TempArray(i) = GetSpecialOutputFlags(4, False)
                            End If
                        End With
                    Else
                        TempArray(i) = ConvFrom * Spec
                    End If
                Next i

            ' The horizontal Reynolds number is dimensionless. Its only gate is SolutionStatus,
            ' and a file value is copied unchanged.
            Case SlurryOutputEnum.ReynoldsNumberHorizontal_Rew
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            TempArray(i) = PipeObj(PipeIndex).SLROutput_Rew
                        End If
                    Else
                        TempArray(i) = Spec
                    End If
                Next i

            ' The result is a mass in lbm, so the factor comes from Convert_From_lbm. Which branch
            ' fills the row depends on the analysis type and TimeStep, not on the reader's result.
            Case SlurryOutputEnum.AccumulatedSolidsMass
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_lbm(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    ' Steady analysis always gives flag 3 here, whatever the time step or file
                    ' setting. In a transient, time step 0 gives exactly 0, since no solids can
                    ' have accumulated yet. Any other step, including -1 for the current solution,
                    ' reads the accumulated value.
                    If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady) Then
                        'steady state analysis: no time constraints
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    ElseIf (TimeStep = 0) Then
                        'transient analysis: Time set to zero: set solids acc mass = 0 
                        TempArray(i) = 0
                    Else
                        If (PipeIndex > 0) Then
                            ' The accumulated value is read without a SolutionStatus check, so an
                            ' unsolved pipe still reports whatever OutputSolidMassFlowAcc holds.
                            TempArray(i) = PipeObj(PipeIndex).OutputSolidMassFlowAcc
                            ' The accumulated value is tested against the flag threshold before
                            ' scaling, so a flag stored on the pipe passes through unconverted.
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = ConvFrom * TempArray(i)
                            End If
                        Else
                            If (Spec > GetSpecialOutputFlags(0, True)) Then
                                TempArray(i) = ConvFrom * Spec
                            Else
                                TempArray(i) = Spec
                            End If
                        End If
                    End If
                Next i

            ' The friction factor is copied without a SolutionStatus check and without unit
            ' conversion.
            Case SlurryOutputEnum.LiquidFrictionFactor_fm
                ' Both the live SLROutput_fm and a file value are copied as they are, so this row
                ' always shows the raw stored number.
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        TempArray(i) = PipeObj(PipeIndex).SLROutput_fm
                    Else
                        TempArray(i) = Spec
                    End If
                Next i
            ' The wall friction factor is gated only on SolutionStatus and not on solids. A fluid
            ' with no solids still reports SLROutput_fw.
            Case SlurryOutputEnum.FrictionFactorWallliquid_fw
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            TempArray(i) = PipeObj(PipeIndex).SLROutput_fw
                        End If
                    Else
                        TempArray(i) = Spec
                    End If
                Next i
            ' This row reports the pipe's SLROutput_imif_SmSf unscaled, after flag 4 for an
            ' unsolved pipe and flag 3 for a fluid with no solids.
            Case SlurryOutputEnum.FrictionCoeffiencet_mu
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = PipeObj(PipeIndex).SLROutput_imif_SmSf
                        End If
                    Else
                        TempArray(i) = Spec
                    End If
                Next i
            ' A file value is copied unchanged, so both live and stored rows stay in ft/ft
            ' whatever Units the caller passes.
            Case SlurryOutputEnum.HeadGradientDifference_im_if
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            ' The gradient difference im - if is taken in the stored ft/ft units;
                            ' no unit factor is applied. Example: 0.05 - 0.02 = 0.03.
                            TempArray(i) = PipeObj(PipeIndex).SLROutput_im - PipeObj(PipeIndex).SLROutput_if
                        End If
                    Else
                        TempArray(i) = Spec
                    End If
                Next i
            ' This ratio has no SolutionStatus check. The same velocity formula as the Velocity_V
            ' case is used, but on the absolute flow, so reverse flow gives a positive ratio.
            Case SlurryOutputEnum.EquivSettlingVelDiamSpheremm
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        With PipeObj(PipeIndex)
                            ' Both solids and a positive Vsm50 are required, which also keeps the
                            ' division below from dividing by zero.
                            If SystemData.ProjectFluid(.FluidIndex).NumSolidsAdded >= 1 And .SLROutput_Vsm50 > 0 Then
                                'Settling velocity (at the larger less 1 of the two Ds) of D50 particle:
                                TempArray(i) = Math.Abs(.OutputFlowPipe) / (.Area * .rho)
                                ' The velocity is in ft/s and Vsm50 is in m/s. Dividing by 3.28084
                                ' ft per m makes the ratio unitless. Example: 6.56168 ft/s is 2
                                ' m/s, and with Vsm50 = 1 m/s the result is 2.
                                TempArray(i) = TempArray(i) / .SLROutput_Vsm50 / 3.28084
                            Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        TempArray(i) = Spec
                    End If
                Next i
            ' The factor comes from a decimal-per-second base. A file value is scaled with no
            ' flag-threshold test.
            Case SlurryOutputEnum.EquivSettlingVelDiamSphere
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_DecimalSEC(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        With PipeObj(PipeIndex)
                            ' Ss and Cvd must both be positive because both are divisors. Example:
                            ' im = 0.05, Ss = 2.65 and Cvd = 0.1 give 0.05 / 2.65 / 0.1 = 0.189.
                            If SystemData.ProjectFluid(.FluidIndex).NumSolidsAdded >= 1 And .SLROutput_Ss > 0 And .SLROutput_Cvd > 0 Then
                                'Settling velocity (at the larger less 1 of the two Ds) of D50 particle:
                                TempArray(i) = ConvFrom * .SLROutput_im / .SLROutput_Ss / .SLROutput_Cvd
                            Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        TempArray(i) = ConvFrom * Spec
                    End If
                Next i

            ' The critical deposition velocity has no SolutionStatus check. The factor is from
            ' ft/s, so the result of FindSlurryVelocityAtMinimum is treated as ft/s, unlike the
            ' m/s SLROutput velocities.
            Case SlurryOutputEnum.CriticalDepositionVelocity
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_FPS(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = FindSlurryVelocityAtMinimum(PipeIndex)
                            ' The velocity returned may itself be a flag, so it is scaled only
                            ' when it lies above the flag threshold.
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = ConvFrom * TempArray(i)
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' After the usual gates, the row ends up holding SLROutput_ImMin, which is read after
            ' FindSlurryVelocityAtMinimum has run for the same pipe. It is scaled from ft/ft only
            ' when above the flag threshold.
            Case SlurryOutputEnum.CriticalH_L__D
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_FtPerFt(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        ElseIf (SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = FindSlurryVelocityAtMinimum(PipeIndex)
                            TempArray(i) = PipeObj(PipeIndex).SLROutput_ImMin
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = ConvFrom * TempArray(i)
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' The minimum velocity is turned into a volumetric flow by multiplying by the pipe
            ' area. A velocity at or below the flag threshold is kept as the row's flag with no
            ' area factor.
            Case SlurryOutputEnum.MinimumDepositionVelocity_qcft3sec
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_CFS(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = FindSlurryVelocityAtMinimum(PipeIndex)
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                ' Velocity times pipe area gives the volumetric flow at the
                                ' minimum. Example: 5 ft/s in a 0.5 ft2 pipe gives 2.5 ft3/s.
                                TempArray(i) = ConvFrom * TempArray(i) * PipeObj(PipeIndex).Area
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i

            ' A pipe with exactly zero flow gets flag 3 here. Because Or evaluates both operands,
            ' the flow is read even under the minimal method.
            Case SlurryOutputEnum.MinimumDepositionMassFlowRate
                'this is a special conversion requiring the MIN solids mass flow rate > 0 based on the MIN slurry density: Split into two vars: Rho, QMin
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_from_lbm_s(Units, -1)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        ' A pipe with zero flow gets flag 3 before any solids or deposition
                        ' calculation is attempted.
                        If (SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal) Or (PipeObj(PipeIndex).OutputFlowPipe = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = FindSlurryVelocityAtMinimum(PipeIndex)
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                ' Velocity times density times area gives mass flow. It uses the
                                ' current mixture density rho. Example: 5 ft/s, 80 lbm/ft3 and 0.5
                                ' ft2 give 200 lbm/s.
                                TempArray(i) = ConvFrom * TempArray(i) * PipeObj(PipeIndex).rho * PipeObj(PipeIndex).Area
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i

            ' The structure matches the minimum-velocity case. The minimal method or exactly zero
            ' flow gives flag 3, no solids gives flag 3, and a non-flag velocity is scaled from
            ' ft/s.
            Case SlurryOutputEnum.CriticalDepositionVelocityAtImEqualsIw
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_FPS(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If (SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal) Or (PipeObj(PipeIndex).OutputFlowPipe = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            ' The deposition velocity here is the one where jm equals iw. As in
                            ' the minimum case, it is scaled only when it is not a flag.
                            TempArray(i) = FindSlurryVelocityAtJmEqualsIw(PipeIndex)
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = ConvFrom * TempArray(i)
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' After the gates, the row holds SLROutput_JmStandard, read after
            ' FindSlurryVelocityAtJmEqualsIw has run for the pipe. The velocity returned by that
            ' call is replaced and never reported.
            Case SlurryOutputEnum.CriticalH_F__LD_at_ImEqualsIw
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_FtPerFt(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        ElseIf (SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = FindSlurryVelocityAtJmEqualsIw(PipeIndex)
                            TempArray(i) = PipeObj(PipeIndex).SLROutput_JmStandard
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = ConvFrom * TempArray(i)
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' Example: a velocity of 4 ft/s in a 0.25 ft2 pipe gives 1 ft3/s before Units scaling.
            ' A flag velocity is left as the row value without the area factor.
            Case SlurryOutputEnum.CriticalQ_ft3Sec_at_ImEqualsIw
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_CFS(Units)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Or PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = FindSlurryVelocityAtJmEqualsIw(PipeIndex)
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = ConvFrom * TempArray(i) * PipeObj(PipeIndex).Area
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' Velocity times the current mixture density times the area gives mass flow. Example:
            ' 4 ft/s, 70 lbm/ft3 and 0.25 ft2 give 70 lbm/s.
            Case SlurryOutputEnum.CriticalMassFlowRate_at_ImEqualsIw
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_from_lbm_s(Units, -1)
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If (SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal) Or (PipeObj(PipeIndex).OutputFlowPipe = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = FindSlurryVelocityAtJmEqualsIw(PipeIndex)
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = ConvFrom * TempArray(i) * PipeObj(PipeIndex).rho * PipeObj(PipeIndex).Area
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' The stationary-bed velocity is gated on SolutionStatus and on solids, but not on the
            ' calculation method.
            Case SlurryOutputEnum.SSLVel_Vss
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_FPS(Units) * Convert_to_FPS("meters/sec")
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).SolutionStatus <> 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            ' CalcSSLVs returns m/s, matching the m/s to ft/s to Units factor
                            ' above. A returned flag is left unscaled.
                            TempArray(i) = Solver3.CalcSSLVs(PipeIndex)
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = ConvFrom * TempArray(i)
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' The ratio is dimensionless, so no unit factor is set, and a file value is copied
            ' unchanged.
            Case SlurryOutputEnum.VelocityRatio_V_Vss
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        With PipeObj(PipeIndex)
                            ' An unsolved pipe gets flag 4 first. A solved pipe then needs at
                            ' least one solid and a positive Vsm50 before CalcSSLVs is called.
                            If (.SolutionStatus <> 0) Then
                                TempArray(i) = GetSpecialOutputFlags(4, False)
                            ElseIf SystemData.ProjectFluid(.FluidIndex).NumSolidsAdded >= 1 And .SLROutput_Vsm50 > 0 Then
                                'Settling velocity (at the larger less 1 of the two Ds) of D50 particle:
                                Dim C50 As Double = Solver3.CalcSSLVs(PipeIndex)
                                ' The second test keeps the division below from dividing by zero.
                                ' The first test keeps a flag from being used as a velocity.
                                If C50 > GetSpecialOutputFlags(0, True) And C50 <> 0 Then
                                    'concentration > 0
                                    TempArray(i) = Math.Abs(.OutputFlowPipe) / (.Area * .rho)
                                    ' As in the settling-diameter ratio, the ft/s velocity is
                                    ' divided by 3.28084 so it matches the m/s value of CalcSSLVs.
                                    ' Example: 9.84252 ft/s is 3 m/s, and with Vss = 1.5 m/s the
                                    ' ratio is 2.
                                    TempArray(i) = TempArray(i) / C50 / 3.28084
                                Else
                                    ' A CalcSSLVs result that is a flag or exactly zero gives flag
                                    ' 3 instead of a ratio.
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                End If
                            Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        TempArray(i) = Spec
                    End If
                Next i

            ' Beta is reported only for a pipe with nonzero flow whose fluid has solids. A value
            ' at or below the flag threshold is kept unscaled.
            Case SlurryOutputEnum.BetaAngle
                If (ConvertUnits = True) Then
                    ' This extra factor is applied only when ConvertUnits is True. Unconverted
                    ' output is the raw SLROutput_BetaAngle without it.
                    ConvFrom = Convert_From_DegreesAngle(Units) * 57.29577866666166
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        ' Zero flow gives flag 3 for beta, V1 and V2, even when the pipe holds
                        ' solids.
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = PipeObj(PipeIndex).SLROutput_BetaAngle
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = ConvFrom * TempArray(i)
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' V1 is held in m/s, like the other SLROutput velocities, hence the m/s to ft/s to
            ' Units chain. Exactly zero flow gives flag 3 before solids are checked.
            Case SlurryOutputEnum.Velocity_V1
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_FPS(Units) * Convert_to_FPS("meters/sec")
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = PipeObj(PipeIndex).SLROutput_V1
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = ConvFrom * TempArray(i)
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i
            ' V2 follows V1 exactly, reading SLROutput_V2. Any change to the gating or the factor
            ' of one should be made to both.
            Case SlurryOutputEnum.Velocity_V2
                If (ConvertUnits = True) Then
                    ConvFrom = Convert_From_FPS(Units) * Convert_to_FPS("meters/sec")
                End If
                For i = A To NLP
                    GetSlurryPipeIndexOrValueFromOutFile(Index, i, RowPipeIndex, CInteger(CStr(OutType), False), TimeStep, UseOutFile, PipeIndex, Spec)
                    If (PipeIndex > 0) Then
                        If PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf (SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = PipeObj(PipeIndex).SLROutput_V2
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = ConvFrom * TempArray(i)
                            End If
                        End If
                    Else
                        If (Spec > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = ConvFrom * Spec
                        Else
                            TempArray(i) = Spec
                        End If
                    End If
                Next i

            ' An output type not handled above fills the whole range with flag 3 and never calls
            ' the reader, so TempArray still gets a value in every row.
            Case Else
                ' Every row from A to NLP gets flag 3, so the row bounds still apply and TempArray
                ' must reach NLP here too.
                For i = A To NLP
                    TempArray(i) = GetSpecialOutputFlags(3, False)
                Next i

        End Select

    End Sub

End Module
