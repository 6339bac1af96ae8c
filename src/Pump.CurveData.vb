#Region "Imports"

Imports System.Math
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Northwoods.Go
Imports System.ComponentModel

#End Region

Partial Friend Class Pump
#Region " Class level - property variables "
#End Region

#Region " Routines "
    ''' <summary>
    ''' Collects the configs that share the current RPM, smallest impeller first, and fills their
    ''' unadjusted and adjusted curve data.
    ''' </summary>
    Public Sub SetupPumpCurveData()

        Dim J As Integer
        Dim ImpellerDiaSave() As Single
        Dim SubData As String
        Dim Config As PumpConfig
        Dim DataIndex As Integer ' for retrieving default raw data sets
        Dim IRatio, P As Single

        If ParentJctIndex <= 0 Then Exit Sub
        If PumpType = 0 Then
            If CurrentConfig < 1 Or NumConfigs = 0 Then Exit Sub ' pump exists but is not yet defined, or all configs have been deleted
        End If

        ' keep track of last curve values (values at time of last curve fit)
        LastImpellerRatio = ImpellerRatioSolver
        LastImpellerSize = ImpellerSizeSolver
        LastSpeed = SpeedSolver
        LastCH = PumpCH
        LastCQ = PumpCQ
        LastCE = PumpCE
        LastRho = getDensity(0) ' use current density

        ' The last values are still stored for these pump types, but their curve arrays are not
        ' rebuilt.
        If PumpType = 3 Or PumpType = 4 Then Exit Sub

        ' RPMs are compared as text, so a config counts only if its RPM converts to the same
        ' string.
        SubData = ToSTR(PumpConfig(CurrentConfig).RPM)

        ' Count impellers & doing sort
        NumImpellersAtRPM = 1
        ' Arrays are 1-based and sized for every config here, then trimmed to the count found.
        ReDim mvarConfigsAtRPM(NumConfigs)
        ReDim ImpellerDiaSave(NumConfigs)
        ' The current config always fills slot 1 before any others are added.
        ImpellerDiaSave(1) = PumpConfig(CurrentConfig).ImpellerDia
        mvarConfigsAtRPM(1) = CurrentConfig  ' save the index of the current config
        ' For other variation types only the current config is used, so NumImpellersAtRPM stays 1.
        If ImpellerVariationType = Global.CodeBase.PumpConfig.Type.ImpellerSize Then  ' only count impellers and sort if type is "impeller size"
            For J = 1 To NumConfigs
                If J = CurrentConfig Then GoTo NextJ
                If ToSTR(PumpConfig(J).RPM) = SubData Then
                    NumImpellersAtRPM = NumImpellersAtRPM + 1
                    ImpellerDiaSave(NumImpellersAtRPM) = PumpConfig(J).ImpellerDia
                    mvarConfigsAtRPM(NumImpellersAtRPM) = J
                End If
NextJ:
            Next J
        End If

        ReDim Preserve mvarConfigsAtRPM(NumImpellersAtRPM)
        ReDim Preserve ImpellerDiaSave(NumImpellersAtRPM)

        If NumImpellersAtRPM > 1 Then
            ' Sorts the config indexes along with the diameters, smallest impeller first as the
            ' curve lookups read them, so the current config may no longer be in slot 1.
            SortSingleArrayWithIntegerDescending(ImpellerDiaSave, mvarConfigsAtRPM, NumImpellersAtRPM)
            Array.Reverse(ImpellerDiaSave, 1, NumImpellersAtRPM) : Array.Reverse(mvarConfigsAtRPM, 1, NumImpellersAtRPM)
        End If

        ReDim mvarPumpConfigUnadjusted(NumImpellersAtRPM)
        ReDim mvarPumpConfigAdjusted(NumImpellersAtRPM)
        ReDim mvarRawDataUnadjusted(NumImpellersAtRPM)
        ReDim mvarRawDataAdjusted(NumImpellersAtRPM)

        For J = 1 To NumImpellersAtRPM
            mvarPumpConfigUnadjusted(J) = PumpConfig(mvarConfigsAtRPM(J))
            Config = mvarPumpConfigUnadjusted(J)
            If Config.CurveFitType = Global.CodeBase.PumpConfig.CurveType.RawDataInterp Then
                DataIndex = RawDataManager.GetDataSetIndex(Config.RawDataFileName) 'try to match the filename
                mvarRawDataUnadjusted(J) = RawDataManager.DataSet(DataIndex)
                mvarRawDataUnadjusted(J).SetupArraysInSolverUnits(-1, -1, -1, False)
            Else
                ' A failure here is logged and the loop carries on with the remaining configs.
                Try
                    Config.SetupSolverConstants(ParentJctIndex)
                Catch ex As Exception
                    WriteLog(ex)
                End Try
            End If

            ' Without diameter units ImpellerDiaSolver is left as it was.
            If UnitsExist(Config.ImpellerDiaUnits) Then
                Config.ImpellerDiaSolver = Config.ImpellerDia * Convert_To_Feet(Config.ImpellerDiaUnits)
            End If
            Config = Nothing ' release
        Next J

        ' setup adjusted data objects (so we don't have to create new objects on the fly whenever we need them)
        For J = 1 To NumImpellersAtRPM
            ' These objects are created once here and reused by every later update.
            mvarPumpConfigAdjusted(J) = New PumpConfig
            mvarRawDataAdjusted(J) = New RawDataSet
            Config = mvarPumpConfigAdjusted(J)
            Config.CopyCurveConstantsFrom(JctObj(ParentJctIndex), mvarConfigsAtRPM(J))
            Config.ImpellerDiaSolver = mvarPumpConfigUnadjusted(J).ImpellerDiaSolver
            Config.NPSHAffinityExponent = mvarPumpConfigUnadjusted(J).NPSHAffinityExponent
            ' set up affinity exponent
            If Config.NPSHDataExists Then
                ' P is set only when NPSH data exists; it is passed on either way but matters only
                ' when NPSH is adjusted.
                If Config.NPSHAffinityExponent < 0 Then P = 2 Else P = Config.NPSHAffinityExponent
            End If

            IRatio = GetImpellerRatio(J)
            If Config.CurveFitType = Global.CodeBase.PumpConfig.CurveType.RawDataInterp Then
                DataIndex = RawDataManager.GetDataSetIndex(mvarPumpConfigUnadjusted(J).RawDataFileName) 'try to match the filename
                mvarRawDataAdjusted(J).CopyMeFrom(RawDataManager.DataSet(DataIndex))
                mvarRawDataAdjusted(J).SetupArraysInSolverUnits(-1, -1, -1, False)
                AdjustRawDataForPumpData(mvarRawDataUnadjusted(J), mvarRawDataAdjusted(J), Config.NPSHDataExists, Config.EfficiencyDataExists, SpeedSolver, IRatio, PumpCH, PumpCQ, PumpCE, P)
            Else
                Config.SetupSolverConstants(ParentJctIndex)
                AdjustCurveFitsForPumpData(mvarPumpConfigUnadjusted(J), mvarPumpConfigAdjusted(J), Config.NPSHDataExists, Config.EfficiencyDataExists, SpeedSolver, IRatio, PumpCH, PumpCQ, PumpCE, P)
            End If
            Config = Nothing
        Next J

    End Sub

    ''' <summary>
    ''' Per point, writes adjusted head (1), NPSH (2) and efficiency or power (3) into
    ''' AdjustedRawData at the same index J.
    ''' </summary>
    Private Sub AdjustRawDataForPumpData(ByRef SourceRawData As RawDataSet, ByRef AdjustedRawData As RawDataSet, ByRef AdjustNPSH As Boolean, ByRef AdjustEff As Boolean, ByRef NewSpeed As Single, ByRef NewImpellerRatio As Single, ByRef NewCH As Single, ByRef NewCQ As Single, ByRef NewCE As Single, Optional ByRef AffinityExp As Single = 2)

        ' Read the data point values from the raw data set and adjust them.

        Dim J As Integer
        Dim D As Double
        Dim XVal, YVal, RefpH As Single
        Dim RefDens As Single = -1 ' reference density for curve
        Dim CalcPoint As Integer
        Dim PumpJctPipe As Integer
        Dim ChangeX, ChangeY, ChangeZ, TempY As Single

        If ParentJctIndex <= 0 Then
            Exit Sub
        End If

        PumpJctPipe = JctObj(ParentJctIndex).PipeIndex(1)

        With SourceRawData

            ' Read in Data Points and do possible affinity corrections
            For J = 1 To .NumDataPoints

                CalcPoint = 1 'Flow change first
                ' For US gpm curves the reference density is read once, on the first point, and
                ' reused for all later points.
                If FlowType = PumpFlowType.USGPM And RefDens < 0 Then RefDens = getDensity(0) ' usGPM, sets base RefDens
                RefpH = GetHtoP()
                XVal = .XValueSolverUnits(J)
                If FlowType = PumpFlowType.USGPM Then
                    XVal = XVal * RefDens
                    D = .XValueSolverUnits(J) / 0.0022280100000000003
                Else
                    XVal = XVal * getDensity(0) / GetCurveRefDensity()
                    If RefDens > 0 Then D = XVal / RefDens / 0.0022280100000000003
                End If

                ' no viscosity correction and no slurry derating: affinity adjustment only
                If Not (ViscosityCorrection Or SlurryDerateMethod >= 1) Then

                    ChangeX = 1
                    ChangeY = 1
                    ChangeZ = 1

                    ' Affinity laws: flow goes with speed times impeller ratio, head with its
                    ' square. Example: speed 1.1, ratio 0.9 gives flow times 0.99 and head times
                    ' 0.9801.
                    XVal = XVal * NewSpeed * NewImpellerRatio

                    ' Head points at or below the special flag are not written, but XVal is
                    ' already scaled, so the NPSH and efficiency points below still use the
                    ' adjusted flow.
                    If .YValueSolverUnits(J, CalcPoint) <= GetSpecialOutputFlags(0, False) Then GoTo NextFlowPost

                    Select Case PressureType
                        Case PumpPressUnits.psi
                            YVal = (.YValueSolverUnits(J, CalcPoint) * getDensity(0)) / GetCurveRefDensity()
                        Case PumpPressUnits.feet
                            YVal = .YValueSolverUnits(J, CalcPoint) * RefpH
                    End Select
                    YVal = YVal * (NewSpeed ^ 2) * (NewImpellerRatio ^ 2)
                    AdjustedRawData.AdjustXYSolver(J, XVal, YVal, CalcPoint)

                Else
                    If .YValueSolverUnits(J, CalcPoint) <= GetSpecialOutputFlags(0, False) Then ' Flow is special number
                        YVal = .GetInterpolatedValueSolverUnits(.XValueSolverUnits(J), CalcPoint, True, 0, False, False, False) ' changed because was setting too close to a zero reference flow when point was interpolated
                        If PressureType = 0 Then '     FT
                            TempY = YVal
                            YVal = TempY * RefpH 'feet
                        Else
                            If RefpH > 0 Then
                                TempY = (YVal / RefpH * GetCurveRefDensity()) / getDensity(0)
                            End If
                        End If
                    Else  'Flow is good (not special case)
                        YVal = .YValueSolverUnits(J, CalcPoint)
                        ' calculate head PSI to calculate new head (see below)
                        If PressureType = 0 Then '     FT
                            TempY = YVal
                            YVal = TempY * RefpH  'feet
                        Else
                            If RefpH > 0 Then
                                TempY = (YVal / RefpH * GetCurveRefDensity()) / getDensity(0)
                            End If
                        End If
                    End If

                    XVal = XVal * NewSpeed * NewImpellerRatio
                    YVal = YVal * (NewSpeed ^ 2) * (NewImpellerRatio ^ 2)
                    ChangeX = NewCH
                    ChangeY = NewCQ
                    ChangeZ = NewCE

                    ' CQ scales flow and CH scales head. Example: CQ 0.95 and CH 0.9 give flow
                    ' times 0.95 and head times 0.9 after the affinity step.
                    XVal = XVal * ChangeY
                    YVal = YVal * ChangeX

                    ' some flows were slightly outside a negative reference flow, which causes issues for interpolation
                    If .YValueSolverUnits(J, CalcPoint) > GetSpecialOutputFlags(0, False) Then
                        AdjustedRawData.AdjustXYSolver(J, XVal, YVal, CalcPoint)
                    End If
                End If

NextFlowPost:
                ' ====== Now do the NPSH Adjustments ===
                If AdjustNPSH Then
                    CalcPoint = 2 'NPSH
                    ' NPSH points are written at the flow adjusted in the head step.
                    If .YValueSolverUnits(J, CalcPoint) > GetSpecialOutputFlags(0, False) Then
                        YVal = .YValueSolverUnits(J, CalcPoint)
                        If PressureType = 1 Then
                            If RefpH > 0 Then YVal = YVal / RefpH * getDensity(0) / GetCurveRefDensity()
                        End If

                        ' NPSH uses its own affinity exponent, 2 unless the config sets one.
                        ' Example: exponent 2, speed 1.2, ratio 1 gives NPSH times 1.44.
                        YVal = YVal * (NewSpeed ^ AffinityExp) * (NewImpellerRatio ^ AffinityExp)
                        AdjustedRawData.AdjustXYSolver(J, XVal, YVal, CalcPoint)
                    End If
                End If

                ' calculate Efficiency change
                If AdjustEff Then
                    CalcPoint = 3 'Efficiency
                    ' adjust efficiency if it is derated
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling And SlurryDerateMethod >= 1 Then
                        If SlurryEffDeratingType = 1 Then ChangeZ = SlurryEffDeratingValue
                    End If
                    If .YValueSolverUnits(J, CalcPoint) > GetSpecialOutputFlags(0, False) Then
                        YVal = .YValueSolverUnits(J, CalcPoint)
                        ' B/Y efficiency is only multiplied by the efficiency correction; the
                        ' affinity laws do not change it.
                        If PowerType = PumpPowerUnits.BY Then ' BY
                            YVal = YVal * ChangeZ
                        ElseIf PowerType = PumpPowerUnits.hp Then '  hp
                            ' Power follows the cube law and is raised by the head and flow
                            ' corrections and divided by the efficiency correction. In the
                            ' affinity-only branch all three are 1.
                            YVal = YVal * (NewSpeed ^ 3) * (NewImpellerRatio ^ 3) * ChangeX * ChangeY / ChangeZ
                            ' convert back to hp
                            YVal = YVal * getDensity(0) / GetCurveRefDensity()
                        End If
                        AdjustedRawData.AdjustXYSolver(J, XVal, YVal, CalcPoint)
                    End If
                End If
            Next J
        End With

    End Sub

    ''' <summary>
    ''' Turbine flow is multiplied by the speed factor, energy by its square and power by
    ''' its cube. Example: factor 2 doubles flow, multiplies head by 4 and power by 8.
    ''' </summary>
    Private Sub AdjustRawDataForPATData(ByVal SourceRawData As RawDataSet, ByRef AdjustedRawData As RawDataSet, ByVal AdjustPower As Boolean, ByVal NewTurbineSpeed As Single)

        Dim J As Integer
        Dim XVal, YVal, RefpH As Single
        Dim OldDensity As Single = -1
        Dim CalcPoint As Integer

        If ParentJctIndex <= 0 Then
            Exit Sub
        End If

        With SourceRawData
            ' Read in Data Points and do possible affinity corrections
            For J = 1 To .NumDataPoints

                CalcPoint = 1 'Flow or Energy Change first
                If FlowType = PumpFlowType.USGPM And OldDensity < 0 Then OldDensity = getDensity(0) ' usGPM, sets base old Density
                RefpH = GetHtoP()
                XVal = .XValueSolverUnits(J)
                If FlowType = PumpFlowType.USGPM Then
                    XVal = XVal * OldDensity
                Else
                    XVal = XVal * getDensity(0) / GetCurveRefDensity()
                End If

                XVal = XVal * NewTurbineSpeed
                ' A special energy value skips only the energy point; the power point is still
                ' written at the scaled flow.
                If .YValueSolverUnits(J, CalcPoint) <= GetSpecialOutputFlags(0, False) Then ' Energy is special number
                    GoTo NextEnergyPost
                Else  'Energy is good (not special case)
                    Select Case PressureType
                        Case PumpPressUnits.psi
                            YVal = (.YValueSolverUnits(J, CalcPoint) * getDensity(0)) / GetCurveRefDensity()
                        Case PumpPressUnits.feet  '     FT
                            YVal = .YValueSolverUnits(J, CalcPoint) * RefpH 'feet
                    End Select
                    YVal = YVal * (NewTurbineSpeed ^ 2)
                    AdjustedRawData.AdjustXYSolver(J, XVal, YVal, CalcPoint)
                End If

NextEnergyPost:
                ' ====== Now do the Power Adjustments ===
                ' calculate Power change
                If AdjustPower Then
                    CalcPoint = 3 'Power
                    If .YValueSolverUnits(J, CalcPoint) > GetSpecialOutputFlags(0, False) Then
                        YVal = .YValueSolverUnits(J, CalcPoint)

                        YVal = YVal * (NewTurbineSpeed ^ 3)
                        YVal = YVal * getDensity(0) / GetCurveRefDensity()

                        AdjustedRawData.AdjustXYSolver(J, XVal, YVal, CalcPoint)
                    End If
                End If

            Next J
        End With

    End Sub

    ''' <summary>
    ''' used only for plotting the raw data set alongside the adjusted fitted curve
    ''' </summary>
    Public Sub AdjustRawDataForPumpFormPlot(ByRef SourceRawData As RawDataSet, ByRef AdjustedRawData As RawDataSet, ByRef AdjustNPSH As Boolean, ByRef AdjustEff As Boolean, ByRef NewSpeed As Single, ByRef NewImpellerRatio As Single, ByRef NewCH As Single, ByRef NewCQ As Single, ByRef NewCE As Single, Optional ByRef AffinityExp As Single = 2)

        ' Read the data point values from the raw data set and add the adjusted points.

        Dim J As Integer
        Dim XVal, YVal As Single
        Dim CalcPoint As Integer
        Dim ChangeX, ChangeY, ChangeZ As Single

        ' Rebuilds the plot set from empty, in display units, with no density conversion.
        AdjustedRawData.ClearAllXYData()

        With SourceRawData

            ' Read in Data Points and do possible affinity corrections
            For J = 1 To .NumDataPoints

                CalcPoint = 1 'Flow change first
                XVal = .XValue(J)

                If Not (ViscosityCorrection Or SlurryDerateMethod >= 1) Then

                    ChangeX = 1
                    ChangeY = 1
                    ChangeZ = 1

                    XVal = XVal * NewSpeed * NewImpellerRatio

                    YVal = .YValue(J, CalcPoint)

                    YVal = YVal * (NewSpeed ^ 2) * (NewImpellerRatio ^ 2)

                    AdjustedRawData.AddXYData(XVal, YVal, CalcPoint, 0, False)
                Else
                    YVal = .YValue(J, CalcPoint)

                    XVal = XVal * NewSpeed * NewImpellerRatio
                    YVal = YVal * (NewSpeed ^ 2) * (NewImpellerRatio ^ 2)

                    ChangeX = NewCH
                    ChangeY = NewCQ
                    ChangeZ = NewCE

                    XVal = XVal * ChangeY
                    YVal = YVal * ChangeX
                    AdjustedRawData.AddXYData(XVal, YVal, CalcPoint, 0, False)
                End If

                ' ====== Now do the NPSH Adjustments ===
                If AdjustNPSH Then
                    CalcPoint = 2 'NPSH
                    YVal = .YValue(J, CalcPoint)
                    ' Special NPSH values are added unchanged, so each curve keeps one point per
                    ' source point.
                    If YVal > GetSpecialOutputFlags(0, True) Then YVal = YVal * (NewSpeed ^ AffinityExp) * (NewImpellerRatio ^ AffinityExp)
                    AdjustedRawData.AddXYData(XVal, YVal, CalcPoint, 0, False)
                End If

                ' calculate Efficiency change
                If AdjustEff Then
                    CalcPoint = 3 'Efficiency
                    ' adjust efficiency if it is derated
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling And SlurryDerateMethod >= 1 Then
                        If SlurryEffDeratingType = 1 Then ChangeZ = SlurryEffDeratingValue
                    End If
                    YVal = .YValue(J, CalcPoint)
                    If YVal > GetSpecialOutputFlags(0, True) Then
                        If PowerType = PumpPowerUnits.BY Then ' BY
                            YVal = YVal * ChangeZ  'BetaValue
                        ElseIf PowerType = PumpPowerUnits.hp Then
                            YVal = YVal * (NewSpeed ^ 3) * (NewImpellerRatio ^ 3) * ChangeX * ChangeY / ChangeZ
                        End If
                    End If
                    AdjustedRawData.AddXYData(XVal, YVal, CalcPoint, 0, False)
                End If
            Next J
        End With


    End Sub

    ''' <summary>
    ''' used only for plotting the raw data set alongside the adjusted fitted curve
    ''' We do this separately so we can plot the original unadjusted efficiency values rather than the adjusted ones which are used for solving
    ''' </summary>
    Public Sub AdjustEffDataForPumpFormPlot(ByRef SourceRawData As RawDataSet, ByRef AdjustedRawData As RawDataSet, ByRef NewCQ As Single, ByRef NewCE As Single)
        Dim J As Integer
        Dim XVal, YVal As Single
        Dim CalcPoint As Integer
        Dim ChangeY, ChangeZ As Single

        AdjustedRawData.ClearAllXYData()
        ' Only the flow and efficiency corrections are applied; speed and impeller ratio are not.
        ChangeZ = NewCE
        ChangeY = NewCQ


        With SourceRawData
            ' Read in Data Points and do possible affinity corrections
            For J = 1 To .NumDataPoints

                XVal = .XValue(J)

                XVal = XVal * ChangeY

                ' calculate Efficiency change

                CalcPoint = 3 'Efficiency
                ' adjust efficiency if it is derated
                If SlurryMode() = slurrymodeEnum.slurrymodeSettling And SlurryDerateMethod >= 1 Then
                    If SlurryEffDeratingType = 1 Then ChangeZ = SlurryEffDeratingValue
                End If
                YVal = .YValue(J, CalcPoint)
                YVal = YVal * ChangeZ  'BetaValue
                AdjustedRawData.AddXYData(XVal, YVal, CalcPoint, 0, False)

            Next J

        End With
    End Sub

    ''' <summary>
    ''' Adjusts fitted constants from SourceConfig into AdjustedConfig; SourceConfig is only read.
    ''' </summary>
    Public Sub AdjustCurveFitsForPumpData(ByRef SourceConfig As PumpConfig, ByRef AdjustedConfig As PumpConfig, ByRef AdjustNPSH As Boolean, ByRef AdjustEff As Boolean, ByRef NewSpeed As Single, ByRef NewImpellerRatio As Single, ByRef NewCH As Single, ByRef NewCQ As Single, ByRef NewCE As Single, Optional ByRef AffinityExp As Single = 2)
        Dim J As Integer
        ' Constants are divided by powers of CQ, so a zero factor leaves the adjusted config as it
        ' was.
        If NewSpeed = 0 Or NewImpellerRatio = 0 Or NewCQ = 0 Then Exit Sub


        ' adjusted head curvefit
        With SourceConfig
            For J = 0 To .NumCurveFitConsts - 1
                ' Constant J multiplies flow to the power J, so scaling flow by Speed*Ratio*CQ and
                ' head by CH*(Speed*Ratio)^2 gives this. Example: J=1, speed 1.1, ratio 1, CH=CQ=1
                ' gives constant times 1.1.
                AdjustedConfig.CurveFitConstantSolver(J) = ((.CurveFitConstantSolver(J) * NewCH * (NewSpeed ^ (2 - J)) * (NewImpellerRatio ^ (2 - J))) / (NewCQ ^ J))
            Next J
            If AdjustNPSH Then
                For J = 0 To .NumNPSHCurveFitConsts - 1
                    ' With the impeller ratio variation type, NPSH constants scale with speed only
                    ' and the impeller ratio is ignored.
                    If ImpellerVariationType = Global.CodeBase.PumpConfig.Type.ImpellerRatio Then
                        AdjustedConfig.NPSHCurveFitConstantSolver(J) = (.NPSHCurveFitConstantSolver(J) * (NewSpeed ^ (AffinityExp - J))) / (NewCQ ^ J)
                    Else
                        AdjustedConfig.NPSHCurveFitConstantSolver(J) = (.NPSHCurveFitConstantSolver(J) * (NewSpeed ^ (AffinityExp - J)) * (NewImpellerRatio ^ (AffinityExp - J))) / (NewCQ ^ J)
                    End If
                Next J
            End If
            If AdjustEff Then
                For J = 0 To .NumEffCurveFitConsts - 1
                    If PowerType = PumpPowerUnits.BY Then ' B/Y
                        ' Efficiency keeps its level, scaled only by CE; the negative exponent
                        ' moves the curve to the new flows.
                        AdjustedConfig.EffCurveFitConstantSolver(J) = (.EffCurveFitConstantSolver(J) * (NewSpeed ^ -J) * (NewImpellerRatio ^ -J)) * NewCE / (NewCQ ^ J)
                    ElseIf PowerType = PumpPowerUnits.hp Then
                        ' For hp data power follows the cube law, so constant J gets the exponent
                        ' 3-J, times CH*CQ/CE. Example: J=0, speed 1.1, ratio 1, corrections 1
                        ' gives constant times 1.331.
                        AdjustedConfig.EffCurveFitConstantSolver(J) = (.EffCurveFitConstantSolver(J) * NewCH * NewCQ / NewCE * (NewSpeed ^ (3 - J)) * (NewImpellerRatio ^ (3 - J))) / (NewCQ ^ J)
                    End If
                Next J
            End If
        End With
    End Sub

    Public Sub AdjustCurveFitsForPATData(ByVal SourceConfig As PumpConfig, ByRef AdjustedConfig As PumpConfig, ByVal AdjustTurbinePower As Boolean, ByVal NewTurbineSpeed As Single)
        Dim J As Integer
        ' A zero speed leaves the adjusted config unchanged.
        If NewTurbineSpeed = 0 Then Exit Sub

        ' adjusted head curvefit
        With SourceConfig
            For J = 0 To .NumCurveFitConsts - 1
                ' Only turbine speed varies for a PAT, so no impeller ratio or viscosity factors
                ' appear here.
                AdjustedConfig.CurveFitConstantSolver(J) = .CurveFitConstantSolver(J) * (NewTurbineSpeed ^ (2 - J))
            Next J
            If AdjustTurbinePower Then
                For J = 0 To .NumEffCurveFitConsts - 1
                    AdjustedConfig.EffCurveFitConstantSolver(J) = .EffCurveFitConstantSolver(J) * (NewTurbineSpeed ^ (3 - J))
                Next J
            End If
        End With

    End Sub

    ''' <summary>
    ''' Always adjusts from the unadjusted sources into the adjusted objects, so repeated calls do
    ''' not compound the corrections.
    ''' </summary>
    Public Sub UpdatePumpCurveData(ByRef ImpellerSizeLocal As Single, ByRef ImpellerRatioLocal As Single, ByRef SpeedLocal As Single, ByRef CHLocal As Single, ByRef CQLocal As Single, ByRef CELocal As Single)

        ' This routine updates the pump curve data inside the component whenever
        ' a change in the values for Speed, Flow or Head occurs.
        ' It does this by calling routines to Adjust the Pump Curves from
        ' the original design.

        Dim J As Integer
        Dim D, AffinityExp, IRatio As Single
        Dim Config As PumpConfig

        If ParentJctIndex <= 0 Then
            Exit Sub
        End If

        ' Only type 0 pumps are adjusted below; other types just record the last values.
        If PumpType = 0 Then
            If CurrentConfig < 1 Then Exit Sub
        End If

        D = getDensity(0)

        Select Case PumpType

            Case 0

                ' adjust curve for unadjusted configuration
                For J = 1 To NumImpellersAtRPM
                    Config = mvarPumpConfigAdjusted(J)
                    If Config.NPSHDataExists Then
                        ' AffinityExp is set only when NPSH data exists and is then used only for
                        ' the NPSH adjustment.
                        If Config.NPSHAffinityExponent >= 0 Then AffinityExp = Config.NPSHAffinityExponent Else AffinityExp = 2
                    End If
                    'get Impeller ratio   (New ratio to Old ratio)
                    Select Case ImpellerVariationType
                        Case Global.CodeBase.PumpConfig.Type.ImpellerSpeed
                            IRatio = 1
                        Case Global.CodeBase.PumpConfig.Type.ImpellerRatio
                            IRatio = ImpellerRatioLocal
                        Case Global.CodeBase.PumpConfig.Type.ImpellerSize
                            ' The new diameter is divided by this config's diameter in feet.
                            ' Example: 0.75 ft over 0.8333 ft gives 0.9.
                            IRatio = ImpellerSizeLocal / Config.ImpellerDiaSolver
                    End Select

                    If Config.CurveFitType = Global.CodeBase.PumpConfig.CurveType.RawDataInterp Then
                        Call AdjustRawDataForPumpData(mvarRawDataUnadjusted(J), mvarRawDataAdjusted(J), Config.NPSHDataExists, Config.EfficiencyDataExists, SpeedLocal, IRatio, CHLocal, CQLocal, CELocal, AffinityExp)
                    Else
                        ' because of pointer problems in .SetupSolverConstants. also, we're changing the definition of RHO.
                        If Not NearRealNumbers(LastRho, D, 0.99999) Then mvarPumpConfigUnadjusted(J).SetupSolverConstants(ParentJctIndex)
                        Call AdjustCurveFitsForPumpData(mvarPumpConfigUnadjusted(J), mvarPumpConfigAdjusted(J), Config.NPSHDataExists, Config.EfficiencyDataExists, SpeedLocal, IRatio, CHLocal, CQLocal, CELocal, AffinityExp)
                    End If
                    Config = Nothing
                Next J

        End Select

        ' Stored so later calls can compare against the values the curves were last adjusted for.
        LastImpellerRatio = ImpellerRatioLocal
        LastImpellerSize = ImpellerSizeLocal
        LastSpeed = SpeedLocal
        LastCH = CHLocal
        LastCQ = CQLocal
        LastCE = CELocal
        LastRho = D ' density of the fluid when raw data was fit.

    End Sub

    ''' <summary>
    ''' updates the local constants for a PAT (only variation allowed, and in this case only speed is changed.
    ''' </summary>
    Public Sub UpdatePATCurveData(ByVal TurbineSpeedLocal As Single)
        Dim D As Single


        D = getDensity(0) ' for rho
        ' A PAT keeps a single configuration in slot 1.
        With mvarPumpConfigAdjusted(1) ' should always be "1" for PAT
            ' adjust curve for unadjusted configuration
            If .CurveFitType = Global.CodeBase.PumpConfig.CurveType.RawDataInterp Then
                AdjustRawDataForPATData(mvarRawDataUnadjusted(1), mvarRawDataAdjusted(1), .EfficiencyDataExists, TurbineSpeedLocal) ' don't care about return values
            Else
                ' because of pointer problems in .SetupSolverConstants. also, we're changing the definition of RHO.
                If Not NearRealNumbers(LastRho, D, 0.99999) Then mvarPumpConfigUnadjusted(1).SetupSolverConstants(ParentJctIndex)
                Call AdjustCurveFitsForPATData(mvarPumpConfigUnadjusted(1), mvarPumpConfigAdjusted(1), .EfficiencyDataExists, TurbineSpeedLocal)
            End If
        End With

        ' save the values of the last pump configuration.
        LastRho = D ' density of the fluid when raw data was fit.
        LastTurbineSpeed = TurbineSpeedLocal

    End Sub
#End Region

End Class
