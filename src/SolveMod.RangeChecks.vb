' Runs range checks on solved results and turns any out-of-range condition into a warning on the
' shared MessageManager; nothing is halted or changed. Junctions whose loss comes from a
' resistance curve have their mass flow read through GetJctOutputVars. FindFlowVariable recasts it
' into the curve's flow variable, it is scaled into the curve's X units, and it is compared with
' the curve's lowest and highest X values. Pipes with a convection model and a table-driven outer
' layer have their bulk temperatures read through GetPipeHTOutputVars and checked against the
' limits of the ambient correlation they select. A third routine reports closed pipes that still
' carry a heat-transfer model. All three walk the global JctObj or PipeObj arrays from index 1 and
' share no state apart from MessageManager.
Partial Module SolveMod
    ''' <summary>
    ''' Walks every junction index and, for the nine junction types that can take their loss from
    ''' resistance-curve data, brings the current flow into the variable and units of the curve's X
    ''' axis, then raises at most one low or high warning per junction. The nine branches repeat one
    ''' recipe and differ only in which settings object they read and, for the relief valve and
    ''' spray nozzle, in which mass-flow output they request, so a change to the recipe has to be
    ''' made in every branch.
    ''' </summary>
    Private Sub ChkResistanceCurveFlowRange()

        'Perform a basic range check for flow rate wrt a range of applicability 
        'The user sets the low and high value of flow on the resistance curve data set
        'We compare the current flow rate to these values and provide a warning on a successful comparision

        Dim i As Integer, iPipe As Integer
        ' Index into RawDataManager for the junction's curve; a value of 0 or less means no data
        ' set matched the file name, and the whole lookup and conversion block is skipped.
        Dim I_DS As Integer
        ' These hold the curve's X range in the curve's own units (XUnits), which is why FlowRate
        ' is scaled into those units before the comparison.
        Dim MinFlowRate As Single, MaxFlowRate As Single
        Dim FlowRateUnits As String
        Dim FlowRate As Single, Area As Single
        ' Receives output values from GetJctOutputVars and is read only at the current junction's
        ' index.
        Dim JoinData() As Double
        Dim JoinResult As Double
        Dim JoinUnits As String
        ' The two flags are set by mutually exclusive branches, so the reporting block after the
        ' Select sends at most one message per junction.
        Dim IsTooLow As Boolean, IsTooHigh As Boolean

        For i = 1 To GlobalDeclarations.MaxJctIndex

            ' Reallocated on every pass so it has an element for each junction index and starts
            ' zeroed, with nothing carried over from the previous junction's call.
            ReDim JoinData(0 To GlobalDeclarations.MaxJctIndex)

            ' This reset matters because a junction whose type matches none of the Select cases
            ' falls through to the reporting block; without it, the previous junction's flag and
            ' flow would be reported again under this junction's number.
            IsTooLow = False
            IsTooHigh = False
            FlowRate = 0
            MinFlowRate = 0
            MaxFlowRate = 0
            With GlobalDeclarations.JctObj(i)

                ' Closed junctions are skipped, and Continue For also skips the reporting block,
                ' so they never produce a message.
                If .JctClosedBy.Length <> 0 Then Continue For

                ' Types not listed below reach the reporting block with both flags False and are
                ' never reported.
                Select Case .JctType

                    Case ComponentData.cJunctionType.Valve
                        ' Only a loss type of ResistanceCurveData has an X range to check against;
                        ' any other loss type moves straight on to the next junction.
                        If .JValve.LossType <> ComponentData.cLossType.ResistanceCurveData Then Continue For
                        ' The curve is located through the junction's RawDataFileName.
                        I_DS = ComponentData.RawDataManager.GetDataSetIndex(GlobalDeclarations.JctObj(i).RawDataFileName)
                        If I_DS > 0 Then
                            ' The lowest and highest X values of the curve define the accepted
                            ' flow band.
                            MinFlowRate = ComponentData.RawDataManager(I_DS).GetMinXValue
                            MaxFlowRate = ComponentData.RawDataManager(I_DS).GetMaxXValue
                            FlowRateUnits = ComponentData.RawDataManager(I_DS).XUnits
                            ' The junction's first connected pipe supplies the flow area, taken at
                            ' the diaSolverReduced diameter, that FindFlowVariable receives
                            ' together with the mass flow.
                            iPipe = GlobalDeclarations.JctObj(i).PipeIndex(1)
                            Area = GlobalDeclarations.PipeObj(iPipe).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                            ' Mass flow is always requested in lbm/sec, and the value for this
                            ' junction is then read at index i.
                            GetJctOutputVars(JoinData, GlobalDeclarations.enumJoinVarType.joinMdot, "lbm/sec", i, True, -1, False, 3, True)
                            ' Taking the magnitude means reverse flow is judged like forward flow,
                            ' so an output of -3.2 lbm/sec is checked as 3.2.
                            JoinResult = Math.Abs(JoinData(i))
                            ' Recasts the mass flow into the kind of flow variable the curve is
                            ' defined in, as chosen by FlowType.
                            FlowRate = FindFlowVariable(i, iPipe, .JValve.FlowType, JoinResult, Area, -1)
                            ' The Select treats FindFlowVariable's result as CFS, lbm/s or ft/s
                            ' according to FlowType and multiplies it by the Units_Mod factor into
                            ' the curve's XUnits, so both sides of the comparison share units.
                            Select Case .JValve.FlowType
                                Case ComponentData.cFlowType.Volumetric
                                    FlowRate *= Units_Mod.Convert_From_CFS(FlowRateUnits)
                                Case ComponentData.cFlowType.Mass
                                    FlowRate *= Units_Mod.Convert_from_lbm_s(FlowRateUnits, -1)
                                Case ComponentData.cFlowType.Velocity
                                    FlowRate *= Units_Mod.Convert_From_FPS(FlowRateUnits)
                                ' A dimensionless Cv curve gets no scaling, and the value is
                                ' compared exactly as returned.
                                Case ComponentData.cFlowType.DimensionlessCv
                            End Select
                        End If
                        ' Flows at or below the value from GetSpecialOutputFlags(0, True) are not
                        ' checked at all. When no data set was found, FlowRate, MinFlowRate and
                        ' MaxFlowRate are all still 0, so neither strict comparison can set a
                        ' flag.
                        If FlowRate > GetSpecialOutputFlags(0, True) Then
                            ' Bounds are strict. With a curve running from 10 to 50, a flow of 8
                            ' sets IsTooLow and 62 sets IsTooHigh, while exactly 10 or 50 passes.
                            If FlowRate < MinFlowRate Then
                                IsTooLow = True
                            ElseIf FlowRate > MaxFlowRate Then
                                IsTooHigh = True
                            End If
                        End If

                    ' The check valve follows the valve recipe unchanged, using the JCheckValve
                    ' loss type and flow type.
                    Case ComponentData.cJunctionType.Check_Valve
                        If .JCheckValve.LossType <> ComponentData.cLossType.ResistanceCurveData Then Continue For
                        I_DS = ComponentData.RawDataManager.GetDataSetIndex(GlobalDeclarations.JctObj(i).RawDataFileName)
                        If I_DS > 0 Then
                            MinFlowRate = ComponentData.RawDataManager(I_DS).GetMinXValue
                            MaxFlowRate = ComponentData.RawDataManager(I_DS).GetMaxXValue
                            FlowRateUnits = ComponentData.RawDataManager(I_DS).XUnits
                            iPipe = GlobalDeclarations.JctObj(i).PipeIndex(1)
                            Area = GlobalDeclarations.PipeObj(iPipe).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                            GetJctOutputVars(JoinData, GlobalDeclarations.enumJoinVarType.joinMdot, "lbm/sec", i, True, -1, False, 3, True)
                            JoinResult = Math.Abs(JoinData(i))
                            FlowRate = FindFlowVariable(i, iPipe, .JCheckValve.FlowType, JoinResult, Area, -1)
                            Select Case .JCheckValve.FlowType
                                Case ComponentData.cFlowType.Volumetric
                                    FlowRate *= Units_Mod.Convert_From_CFS(FlowRateUnits)
                                Case ComponentData.cFlowType.Mass
                                    FlowRate *= Units_Mod.Convert_from_lbm_s(FlowRateUnits, -1)
                                Case ComponentData.cFlowType.Velocity
                                    FlowRate *= Units_Mod.Convert_From_FPS(FlowRateUnits)
                                Case ComponentData.cFlowType.DimensionlessCv
                            End Select
                        End If
                        If FlowRate > GetSpecialOutputFlags(0, True) Then
                            If FlowRate < MinFlowRate Then
                                IsTooLow = True
                            ElseIf FlowRate > MaxFlowRate Then
                                IsTooHigh = True
                            End If
                        End If

                    ' The relief valve uses the same recipe except for which mass-flow output it
                    ' reads.
                    Case ComponentData.cJunctionType.Relief_Valve

                        If .JReliefValve.LossType <> ComponentData.cLossType.ResistanceCurveData Then Continue For
                        I_DS = ComponentData.RawDataManager.GetDataSetIndex(GlobalDeclarations.JctObj(i).RawDataFileName)
                        If I_DS > 0 Then
                            MinFlowRate = ComponentData.RawDataManager(I_DS).GetMinXValue
                            MaxFlowRate = ComponentData.RawDataManager(I_DS).GetMaxXValue
                            FlowRateUnits = ComponentData.RawDataManager(I_DS).XUnits
                            iPipe = GlobalDeclarations.JctObj(i).PipeIndex(1)
                            Area = GlobalDeclarations.PipeObj(iPipe).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                            ' A Safety relief valve is measured with joinMdot_FromTank, while
                            ' every other relief valve type uses the junction's joinMdot.
                            If .JReliefValve.ValveType = ComponentData.cRVType.Safety Then
                                GetJctOutputVars(JoinData, GlobalDeclarations.enumJoinVarType.joinMdot_FromTank, "lbm/sec", i, True, -1, False, 3, True)
                            Else
                                GetJctOutputVars(JoinData, GlobalDeclarations.enumJoinVarType.joinMdot, "lbm/sec", i, True, -1, False, 3, True)
                            End If
                            JoinResult = Math.Abs(JoinData(i))
                            FlowRate = FindFlowVariable(i, iPipe, .JReliefValve.FlowType, JoinResult, Area, -1)
                            Select Case .JReliefValve.FlowType
                                Case ComponentData.cFlowType.Volumetric
                                    FlowRate *= Units_Mod.Convert_From_CFS(FlowRateUnits)
                                Case ComponentData.cFlowType.Mass
                                    FlowRate *= Units_Mod.Convert_from_lbm_s(FlowRateUnits, -1)
                                Case ComponentData.cFlowType.Velocity
                                    FlowRate *= Units_Mod.Convert_From_FPS(FlowRateUnits)
                                Case ComponentData.cFlowType.DimensionlessCv
                            End Select
                        End If
                        If FlowRate > GetSpecialOutputFlags(0, True) Then
                            If FlowRate < MinFlowRate Then
                                IsTooLow = True
                            ElseIf FlowRate > MaxFlowRate Then
                                IsTooHigh = True
                            End If
                        End If

                    ' The orifice uses the valve recipe unchanged, with JOrifice settings.
                    Case ComponentData.cJunctionType.Orifice
                        If .JOrifice.LossType <> ComponentData.cLossType.ResistanceCurveData Then Continue For
                        I_DS = ComponentData.RawDataManager.GetDataSetIndex(GlobalDeclarations.JctObj(i).RawDataFileName)
                        If I_DS > 0 Then
                            MinFlowRate = ComponentData.RawDataManager(I_DS).GetMinXValue
                            MaxFlowRate = ComponentData.RawDataManager(I_DS).GetMaxXValue
                            FlowRateUnits = ComponentData.RawDataManager(I_DS).XUnits
                            iPipe = GlobalDeclarations.JctObj(i).PipeIndex(1)
                            Area = GlobalDeclarations.PipeObj(iPipe).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                            GetJctOutputVars(JoinData, GlobalDeclarations.enumJoinVarType.joinMdot, "lbm/sec", i, True, -1, False, 3, True)
                            JoinResult = Math.Abs(JoinData(i))
                            FlowRate = FindFlowVariable(i, iPipe, .JOrifice.FlowType, JoinResult, Area, -1)
                            Select Case .JOrifice.FlowType
                                Case ComponentData.cFlowType.Volumetric
                                    FlowRate *= Units_Mod.Convert_From_CFS(FlowRateUnits)
                                Case ComponentData.cFlowType.Mass
                                    FlowRate *= Units_Mod.Convert_from_lbm_s(FlowRateUnits, -1)
                                Case ComponentData.cFlowType.Velocity
                                    FlowRate *= Units_Mod.Convert_From_FPS(FlowRateUnits)
                                Case ComponentData.cFlowType.DimensionlessCv
                            End Select
                        End If
                        If FlowRate > GetSpecialOutputFlags(0, True) Then
                            If FlowRate < MinFlowRate Then
                                IsTooLow = True
                            ElseIf FlowRate > MaxFlowRate Then
                                IsTooHigh = True
                            End If
                        End If

                    ' The venturi uses the valve recipe unchanged, with JVenturi settings.
                    Case ComponentData.cJunctionType.Venturi
                        If .JVenturi.LossType <> ComponentData.cLossType.ResistanceCurveData Then Continue For
                        I_DS = ComponentData.RawDataManager.GetDataSetIndex(GlobalDeclarations.JctObj(i).RawDataFileName)
                        If I_DS > 0 Then
                            MinFlowRate = ComponentData.RawDataManager(I_DS).GetMinXValue
                            MaxFlowRate = ComponentData.RawDataManager(I_DS).GetMaxXValue
                            FlowRateUnits = ComponentData.RawDataManager(I_DS).XUnits
                            iPipe = GlobalDeclarations.JctObj(i).PipeIndex(1)
                            Area = GlobalDeclarations.PipeObj(iPipe).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                            GetJctOutputVars(JoinData, GlobalDeclarations.enumJoinVarType.joinMdot, "lbm/sec", i, True, -1, False, 3, True)
                            JoinResult = Math.Abs(JoinData(i))
                            FlowRate = FindFlowVariable(i, iPipe, .JVenturi.FlowType, JoinResult, Area, -1)
                            Select Case .JVenturi.FlowType
                                Case ComponentData.cFlowType.Volumetric
                                    FlowRate *= Units_Mod.Convert_From_CFS(FlowRateUnits)
                                Case ComponentData.cFlowType.Mass
                                    FlowRate *= Units_Mod.Convert_from_lbm_s(FlowRateUnits, -1)
                                Case ComponentData.cFlowType.Velocity
                                    FlowRate *= Units_Mod.Convert_From_FPS(FlowRateUnits)
                                Case ComponentData.cFlowType.DimensionlessCv
                            End Select
                        End If
                        If FlowRate > GetSpecialOutputFlags(0, True) Then
                            If FlowRate < MinFlowRate Then
                                IsTooLow = True
                            ElseIf FlowRate > MaxFlowRate Then
                                IsTooHigh = True
                            End If
                        End If
                    ' The screen uses the valve recipe unchanged, with JScreen settings.
                    Case ComponentData.cJunctionType.Screen
                        If .JScreen.LossType <> ComponentData.cLossType.ResistanceCurveData Then Continue For
                        I_DS = ComponentData.RawDataManager.GetDataSetIndex(GlobalDeclarations.JctObj(i).RawDataFileName)
                        If I_DS > 0 Then
                            MinFlowRate = ComponentData.RawDataManager(I_DS).GetMinXValue
                            MaxFlowRate = ComponentData.RawDataManager(I_DS).GetMaxXValue
                            FlowRateUnits = ComponentData.RawDataManager(I_DS).XUnits
                            iPipe = GlobalDeclarations.JctObj(i).PipeIndex(1)
                            Area = GlobalDeclarations.PipeObj(iPipe).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                            GetJctOutputVars(JoinData, GlobalDeclarations.enumJoinVarType.joinMdot, "lbm/sec", i, True, -1, False, 3, True)
                            JoinResult = Math.Abs(JoinData(i))
                            FlowRate = FindFlowVariable(i, iPipe, .JScreen.FlowType, JoinResult, Area, -1)
                            Select Case .JScreen.FlowType
                                Case ComponentData.cFlowType.Volumetric
                                    FlowRate *= Units_Mod.Convert_From_CFS(FlowRateUnits)
                                Case ComponentData.cFlowType.Mass
                                    FlowRate *= Units_Mod.Convert_from_lbm_s(FlowRateUnits, -1)
                                Case ComponentData.cFlowType.Velocity
                                    FlowRate *= Units_Mod.Convert_From_FPS(FlowRateUnits)
                                Case ComponentData.cFlowType.DimensionlessCv
                            End Select
                        End If
                        If FlowRate > GetSpecialOutputFlags(0, True) Then
                            If FlowRate < MinFlowRate Then
                                IsTooLow = True
                            ElseIf FlowRate > MaxFlowRate Then
                                IsTooHigh = True
                            End If
                        End If
                    ' The heat exchanger uses the valve recipe unchanged, with JHeatExch settings.
                    Case ComponentData.cJunctionType.HeatExch
                        If .JHeatExch.LossType <> ComponentData.cLossType.ResistanceCurveData Then Continue For
                        I_DS = ComponentData.RawDataManager.GetDataSetIndex(GlobalDeclarations.JctObj(i).RawDataFileName)
                        If I_DS > 0 Then
                            MinFlowRate = ComponentData.RawDataManager(I_DS).GetMinXValue
                            MaxFlowRate = ComponentData.RawDataManager(I_DS).GetMaxXValue
                            FlowRateUnits = ComponentData.RawDataManager(I_DS).XUnits
                            iPipe = GlobalDeclarations.JctObj(i).PipeIndex(1)
                            Area = GlobalDeclarations.PipeObj(iPipe).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                            GetJctOutputVars(JoinData, GlobalDeclarations.enumJoinVarType.joinMdot, "lbm/sec", i, True, -1, False, 3, True)
                            JoinResult = Math.Abs(JoinData(i))
                            FlowRate = FindFlowVariable(i, iPipe, .JHeatExch.FlowType, JoinResult, Area, -1)
                            Select Case .JHeatExch.FlowType
                                Case ComponentData.cFlowType.Volumetric
                                    FlowRate *= Units_Mod.Convert_From_CFS(FlowRateUnits)
                                Case ComponentData.cFlowType.Mass
                                    FlowRate *= Units_Mod.Convert_from_lbm_s(FlowRateUnits, -1)
                                Case ComponentData.cFlowType.Velocity
                                    FlowRate *= Units_Mod.Convert_From_FPS(FlowRateUnits)
                                Case ComponentData.cFlowType.DimensionlessCv
                            End Select
                        End If
                        If FlowRate > GetSpecialOutputFlags(0, True) Then
                            If FlowRate < MinFlowRate Then
                                IsTooLow = True
                            ElseIf FlowRate > MaxFlowRate Then
                                IsTooHigh = True
                            End If
                        End If
                    ' The spray nozzle uses the recipe with JSpray settings, but its mass-flow
                    ' source depends on how many pipes it connects.
                    Case ComponentData.cJunctionType.Spray_Nozzle
                        If .JSpray.LossType <> ComponentData.cLossType.ResistanceCurveData Then Continue For
                        I_DS = ComponentData.RawDataManager.GetDataSetIndex(GlobalDeclarations.JctObj(i).RawDataFileName)
                        If I_DS > 0 Then
                            MinFlowRate = ComponentData.RawDataManager(I_DS).GetMinXValue
                            MaxFlowRate = ComponentData.RawDataManager(I_DS).GetMaxXValue
                            FlowRateUnits = ComponentData.RawDataManager(I_DS).XUnits
                            iPipe = GlobalDeclarations.JctObj(i).PipeIndex(1)
                            Area = GlobalDeclarations.PipeObj(iPipe).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                            ' A nozzle with a single pipe reads joinMdot; with more than one pipe
                            ' it reads joinMdot_FromTank instead.
                            If .NumberOfPipes = 1 Then
                                GetJctOutputVars(JoinData, GlobalDeclarations.enumJoinVarType.joinMdot, "lbm/sec", i, True, -1, False, 3, True)
                            Else
                                GetJctOutputVars(JoinData, GlobalDeclarations.enumJoinVarType.joinMdot_FromTank, "lbm/sec", i, True, -1, False, 3, True)
                            End If
                            JoinResult = Math.Abs(JoinData(i))
                            FlowRate = FindFlowVariable(i, iPipe, .JSpray.FlowType, JoinResult, Area, -1)
                            Select Case .JSpray.FlowType
                                Case ComponentData.cFlowType.Volumetric
                                    FlowRate *= Units_Mod.Convert_From_CFS(FlowRateUnits)
                                Case ComponentData.cFlowType.Mass
                                    FlowRate *= Units_Mod.Convert_from_lbm_s(FlowRateUnits, -1)
                                Case ComponentData.cFlowType.Velocity
                                    FlowRate *= Units_Mod.Convert_From_FPS(FlowRateUnits)
                                Case ComponentData.cFlowType.DimensionlessCv
                            End Select
                        End If
                        If FlowRate > GetSpecialOutputFlags(0, True) Then
                            If FlowRate < MinFlowRate Then
                                IsTooLow = True
                            ElseIf FlowRate > MaxFlowRate Then
                                IsTooHigh = True
                            End If
                        End If
                    ' The generic component uses the valve recipe unchanged, with JGenComp
                    ' settings.
                    Case ComponentData.cJunctionType.Generic_Comp
                        If .JGenComp.LossType <> ComponentData.cLossType.ResistanceCurveData Then Continue For
                        I_DS = ComponentData.RawDataManager.GetDataSetIndex(GlobalDeclarations.JctObj(i).RawDataFileName)
                        If I_DS > 0 Then
                            MinFlowRate = ComponentData.RawDataManager(I_DS).GetMinXValue
                            MaxFlowRate = ComponentData.RawDataManager(I_DS).GetMaxXValue
                            FlowRateUnits = ComponentData.RawDataManager(I_DS).XUnits
                            iPipe = GlobalDeclarations.JctObj(i).PipeIndex(1)
                            Area = GlobalDeclarations.PipeObj(iPipe).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                            GetJctOutputVars(JoinData, GlobalDeclarations.enumJoinVarType.joinMdot, "lbm/sec", i, True, -1, False, 3, True)
                            JoinResult = Math.Abs(JoinData(i))
                            FlowRate = FindFlowVariable(i, iPipe, .JGenComp.FlowType, JoinResult, Area, -1)
                            Select Case .JGenComp.FlowType
                                Case ComponentData.cFlowType.Volumetric
                                    FlowRate *= Units_Mod.Convert_From_CFS(FlowRateUnits)
                                Case ComponentData.cFlowType.Mass
                                    FlowRate *= Units_Mod.Convert_from_lbm_s(FlowRateUnits, -1)
                                Case ComponentData.cFlowType.Velocity
                                    FlowRate *= Units_Mod.Convert_From_FPS(FlowRateUnits)
                                Case ComponentData.cFlowType.DimensionlessCv
                            End Select
                        End If
                        If FlowRate > GetSpecialOutputFlags(0, True) Then
                            If FlowRate < MinFlowRate Then
                                IsTooLow = True
                            ElseIf FlowRate > MaxFlowRate Then
                                IsTooHigh = True
                            End If
                        End If
                End Select

            End With

            ' The message lists the junction, the converted flow and the curve's units, so the
            ' reported number is in the same units as the curve's range rather than in lbm/sec.
            If IsTooLow Then
                Dim sData As New List(Of String)
                sData.Add(GlobalDeclarations.JctObj(i).NumberAndName(False, 1, False))    '1.  Junction number & name 
                sData.Add(ToSTR(FlowRate))                                '2.  current flow rate in input units 
                sData.Add(FlowRateUnits)
                ' The junction's Number ties the warning to the junction it concerns.
                GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowRateMin, sData, GlobalDeclarations.JctObj(i).Number, False)
            ElseIf IsTooHigh Then
                Dim sData As New List(Of String)
                sData.Add(GlobalDeclarations.JctObj(i).NumberAndName(False, 1, False))    '1.  Junction number & name 
                sData.Add(ToSTR(FlowRate))                                '2.  current flow rate in input units 
                sData.Add(FlowRateUnits)
                GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowRateMax, sData, GlobalDeclarations.JctObj(i).Number, False)
            End If

        Next i

    End Sub

    ''' <summary>
    ''' For every open pipe that uses one of the three convection heat-transfer models with a
    ''' FortranTableUse outer layer, checks that the ambient correlation selected by the outer
    ''' layer's ConvectionCoeff is inside its validity range. Each check is made at both ends of the
    ''' pipe, using bulk temperatures from the outermost applied wall layer, and any end out of
    ''' range produces one warning for that pipe.
    ''' </summary>
    Private Sub ChkConvectionCoefficientRanges()

        'Perform a basic range check for convection coefficients 
        'we will also check the reynolds multiplied by prandtl number for each pipe 

        Dim iPipe As Integer
        Dim ID_Layer As Integer
        Dim resistanceNumOuter As Integer
        Dim TbulkIn As Single
        Dim TbulkOut As Single
        ' Sized so index iPipe is valid for every pipe; each GetPipeHTOutputVars call is followed
        ' at once by a read of Data(iPipe), so only the current pipe's entry is used.
        Dim Data(GlobalDeclarations.MaxPipeIndex) As Double
        Dim amblnTemp As Single
        Dim ambdTemp As Single
        Dim ambbulkTemp As Single
        Dim ambKv As Single
        Dim ambGamma As Single
        Dim ambCp As Single
        Dim ambBeta As Single
        Dim ambFluidVelocity As Single
        Dim pipSectLen As Single
        Dim ambPrInner As Single
        Dim ambReInner As Single
        Dim ambPrOuter As Single
        Dim ambReOuter As Single
        Dim AmbDiam As Single

        ' Without a heat-transfer model there are no temperatures or correlations to check, and
        ' the routine ends before touching any pipe.
        If IsHeatTransferModeled() = False Then
            Return
        End If

        For iPipe = 1 To GlobalDeclarations.MaxPipeIndex


            'do not make checks for dead pipes
            If String.IsNullOrEmpty(GlobalDeclarations.PipeObj(iPipe).PipeClosedBy) = False Then
                Continue For
            End If

            'do not make checks for pipes that are side and convection is not part of their
            'input description 
            'check that the pipe is modeled for heat transfer at this location 
            If (GlobalDeclarations.PipeObj(iPipe).HeatTransferModel = GlobalDeclarations.HT.Convection Or GlobalDeclarations.PipeObj(iPipe).HeatTransferModel = GlobalDeclarations.HT.Convection_HeatFlux Or GlobalDeclarations.PipeObj(iPipe).HeatTransferModel = GlobalDeclarations.HT.Convection_HeatTrace) And GlobalDeclarations.PipeObj(iPipe).HTResistance(6).ConductivitySourceType = ComponentData.cValueSource.FortranTableUse Then

                'Get the outermost applied layer
                'the outermost layer must be applied for convection, so find it
                'innermost we will check for furnace wall
                'this is because the flowing HT model also applies a furnace wall HT layer
                For ID_Layer = 2 To 5

                    ' Order positions 2 to 5 are scanned in sequence, and each applied layer
                    ' overwrites the previous choice, so the result is the layer at the highest
                    ' applied position. For example, if positions 2 and 3 are applied with
                    ' HTResistanceOrder giving 4 and 2, resistanceNumOuter ends as 2.
                    If (GlobalDeclarations.PipeObj(iPipe).HTResistance(GlobalDeclarations.PipeObj(iPipe).HTResistanceOrder(ID_Layer)).Applied) Then
                        resistanceNumOuter = GlobalDeclarations.PipeObj(iPipe).HTResistanceOrder(ID_Layer)
                    End If

                Next ID_Layer

                ' The output variable numbers follow the layer number: the inner temperature is
                ' read as layer + 2 and the outer as layer + 8. Layer 3, for instance, reads
                ' variables 5 and 11. Both are requested in deg. R to match the ambient
                ' temperature below.
                Select Case resistanceNumOuter
                    Case 2
                        GetPipeHTOutputVars(Data, 4, "deg. R", iPipe)
                        TbulkIn = CSng(Data(iPipe))
                        GetPipeHTOutputVars(Data, 10, "deg. R", iPipe)
                        TbulkOut = CSng(Data(iPipe))
                    Case 3
                        GetPipeHTOutputVars(Data, 5, "deg. R", iPipe)
                        TbulkIn = CSng(Data(iPipe))
                        GetPipeHTOutputVars(Data, 11, "deg. R", iPipe)
                        TbulkOut = CSng(Data(iPipe))
                    Case 4
                        GetPipeHTOutputVars(Data, 6, "deg. R", iPipe)
                        TbulkIn = CSng(Data(iPipe))
                        GetPipeHTOutputVars(Data, 12, "deg. R", iPipe)
                        TbulkOut = CSng(Data(iPipe))
                    Case 5
                        GetPipeHTOutputVars(Data, 7, "deg. R", iPipe)
                        TbulkIn = CSng(Data(iPipe))
                        GetPipeHTOutputVars(Data, 13, "deg. R", iPipe)
                        TbulkOut = CSng(Data(iPipe))
                End Select

                ' The ambient temperature is also in degrees Rankine, so it can be combined
                ' directly with TbulkIn and TbulkOut.
                amblnTemp = GlobalDeclarations.PipeObj(iPipe).AmbientTemperatureDegR

                ' The correlation checks run only when layer 6, the outer convective resistance,
                ' is applied.
                If (GlobalDeclarations.PipeObj(iPipe).HTResistance(6).Applied) Then
                    ' ConvectionCoeff is rounded to an integer that picks the correlation; values
                    ' other than 0, 1 or 2 match no case and get no check.
                    Select Case CInt(GlobalDeclarations.PipeObj(iPipe).HTResistance(6).ConvectionCoeff)
                        Case 0 'LAMINAR FORCED CONVECTION (PRANDTL-REYNOLDS EQUATION)
                            'Make sure that prandtl * reynolds >= 0.2
                            AmbDiam = Calc_ODAmb(GlobalDeclarations.PipeObj(iPipe)) 'pipe outside diameter at segment
                            ' The ambient properties are evaluated at the Avg_D of the inner bulk
                            ' temperature and the ambient temperature, and the results are written
                            ' into the variables that the next two calls read.
                            ambbulkTemp = Avg_D(TbulkIn, amblnTemp)
                            CalcAmbientFluidProps(iPipe, ambbulkTemp, ambdTemp, ambKv, ambGamma, ambCp, ambBeta)
                            ' The ambient velocity is converted from its input units to ft/s
                            ' before it enters the Reynolds number; the same conversion is
                            ' repeated for the outer end.
                            ambFluidVelocity = GlobalDeclarations.PipeObj(iPipe).AmbientFluidVelocity * Units_Mod.Convert_to_FPS(GlobalDeclarations.PipeObj(iPipe).AmbientFluidVelocityUnits)
                            ambPrInner = CalcPrandtlNum_Amb(ambKv, ambCp, ambGamma)
                            ambReInner = CalcReynoldsNum_Amb(ambdTemp, ambFluidVelocity, AmbDiam, ambKv)

                            ' The same property, Prandtl and Reynolds steps are repeated with the
                            ' outer bulk temperature, so each end of the pipe gets its own check.
                            ambbulkTemp = Avg_D(TbulkOut, amblnTemp)
                            CalcAmbientFluidProps(iPipe, ambbulkTemp, ambdTemp, ambKv, ambGamma, ambCp, ambBeta)
                            ambFluidVelocity = GlobalDeclarations.PipeObj(iPipe).AmbientFluidVelocity * Units_Mod.Convert_to_FPS(GlobalDeclarations.PipeObj(iPipe).AmbientFluidVelocityUnits)
                            ambPrOuter = CalcPrandtlNum_Amb(ambKv, ambCp, ambGamma)
                            ambReOuter = CalcReynoldsNum_Amb(ambdTemp, ambFluidVelocity, AmbDiam, ambKv)
                            ' A single failing end is enough. Pr 0.7 with Re 0.25 gives 0.175,
                            ' which is below 0.2, so the pipe is reported once even if the other
                            ' end passes.
                            If (ambPrInner * ambReInner < 0.2) Or (ambPrOuter * ambReOuter < 0.2) Then
                                Dim sChk As New List(Of String)
                                sChk.Add(GlobalDeclarations.PipeObj(iPipe).NumberAndName(False, 1, False))    '1.  current  Pipe number & name 
                                GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PrandtlReynoldsProductLow, sChk, GlobalDeclarations.PipeObj(iPipe).Number, False)
                            End If

                        Case 1  'FREE CONVECTION (LAMINAR FLOW, 10^-5 < Pr*Gr < 10^12 )
                            'Make sure that Prandtl * Grashof is between 10^-5 <= pr*gr <= 10^12
                            AmbDiam = Calc_ODAmb(GlobalDeclarations.PipeObj(iPipe)) 'pipe outside diameter at segment
                            ' Free convection uses the Grashof number with the outside diameter as
                            ' length, computed from the same film-temperature properties as the
                            ' Prandtl number.
                            ambbulkTemp = Avg_D(TbulkIn, amblnTemp)
                            CalcAmbientFluidProps(iPipe, ambbulkTemp, ambdTemp, ambKv, ambGamma, ambCp, ambBeta)
                            ambPrInner = CalcPrandtlNum_Amb(ambKv, ambCp, ambGamma)
                            Dim ambGrInner As Single = CalcGrashofNum_Amb(AmbDiam, ambKv, ambdTemp, ambBeta, TbulkIn, amblnTemp)
                            Dim ambInner As Single = ambGrInner * ambPrInner

                            ' The outer end is recomputed with TbulkOut so that the range is
                            ' tested at both ends.
                            ambbulkTemp = Avg_D(TbulkOut, amblnTemp)
                            CalcAmbientFluidProps(iPipe, ambbulkTemp, ambdTemp, ambKv, ambGamma, ambCp, ambBeta)
                            ambPrOuter = CalcPrandtlNum_Amb(ambKv, ambCp, ambGamma)
                            Dim ambGrOuter As Single = CalcGrashofNum_Amb(AmbDiam, ambKv, ambdTemp, ambBeta, TbulkOut, amblnTemp)
                            Dim ambOuter As Single = ambGrOuter * ambPrOuter

                            ' The Gr*Pr range is inclusive at both limits. Gr 2e12 with Pr 0.7
                            ' gives 1.4e12, which is above 1e12, so a warning is raised; it is
                            ' posted under the ReynoldsOutsideRange message type.
                            If (ambInner < 10 ^ -5) Or (ambInner > 10 ^ 12) Or (ambOuter < 10 ^ -5) Or (ambOuter > 10 ^ 12) Then
                                Dim sChk As New List(Of String)
                                sChk.Add(GlobalDeclarations.PipeObj(iPipe).NumberAndName(False, 1, False))    '1.  current  Pipe number & name 
                                GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ReynoldsOutsideRange, sChk, GlobalDeclarations.PipeObj(iPipe).Number, False)
                            End If


                        Case 2  'FREE CONVECTION (TURBULENT)
                            'Check that pipe diameter / (LTot/NSect) >= 35/(Grashof^(1/4)) for all sections
                            pipSectLen = GlobalDeclarations.PipeObj(iPipe).LengthTotalFeet / GlobalDeclarations.PipeObj(iPipe).PipeWallHT.NumSections
                            ' The outside diameter is needed only for the
                            ' diameter-to-section-length ratio on the left side of the test.
                            AmbDiam = Calc_ODAmb(GlobalDeclarations.PipeObj(iPipe)) 'pipe outside diameter at segment
                            ambbulkTemp = Avg_D(TbulkIn, amblnTemp)
                            CalcAmbientFluidProps(iPipe, ambbulkTemp, ambdTemp, ambKv, ambGamma, ambCp, ambBeta)
                            ' No Prandtl number is needed for this check; only the Grashof number
                            ' based on section length is computed, at each end.
                            Dim ambGrInner As Single = CalcGrashofNum_Amb(pipSectLen, ambKv, ambdTemp, ambBeta, TbulkIn, amblnTemp)

                            ambbulkTemp = Avg_D(TbulkOut, amblnTemp)
                            CalcAmbientFluidProps(iPipe, ambbulkTemp, ambdTemp, ambKv, ambGamma, ambCp, ambBeta)
                            Dim ambGrOuter As Single = CalcGrashofNum_Amb(pipSectLen, ambKv, ambdTemp, ambBeta, TbulkOut, amblnTemp)

                            ' Worked case: Gr = 1e8 gives Gr^0.25 = 100 and a limit of 35/100 =
                            ' 0.35. An outside diameter of 0.5 ft over a 2 ft section gives 0.25,
                            ' which is below the limit, so PipeDiamLenRatio is reported.
                            If (AmbDiam / pipSectLen < 35 / (ambGrInner ^ 0.25)) Or (AmbDiam / pipSectLen < 35 / (ambGrOuter ^ 0.25)) Then
                                Dim sChk As New List(Of String)
                                sChk.Add(GlobalDeclarations.PipeObj(iPipe).NumberAndName(False, 1, False))    '1.  current  Pipe number & name 
                                GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeDiamLenRatio, sChk, GlobalDeclarations.PipeObj(iPipe).Number, False)
                            End If

                    End Select
                End If
            End If

        Next iPipe

    End Sub

    ''' <summary>
    ''' Check to see if Pipe is Closed and has input values for HT
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckForDeadPipesWithHeatTransferInputs()
        ' With no heat-transfer model in use, heat-transfer inputs on closed pipes have no meaning
        ' worth reporting, so the scan is skipped.
        If IsHeatTransferModeled() = False Then
            Return
        End If

        ' Pipes are scanned from index 1 until the first closed pipe that still names a
        ' heat-transfer model is found.
        For i As Integer = 1 To MaxPipeIndex
            With PipeObj(i)
                ' Only pipes with a non-empty PipeClosedBy count as closed; open pipes are ignored
                ' here.
                If Not String.IsNullOrEmpty(.PipeClosedBy) Then
                    ' Any model other than noModel counts as a heat-transfer input.
                    If (.HeatTransferModel() <> HT.noModel) Then
                        'we have found a closed Pipe with HT input data
                        Dim str As New List(Of String)
                        ' The message carries no data items and uses -1 instead of a pipe number,
                        ' so it does not say which pipe triggered it.
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.DeadPipesWithHeatTransferInputs, str, -1, False)
                        ' Leaving the loop limits the warning to one message, however many closed
                        ' pipes qualify.
                        Exit For
                    End If
                End If
            End With
        Next
    End Sub

End Module
