Option Compare Text

Imports System.Windows.Forms.DataVisualization.Charting
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Wizard
Imports CodeBase.ComponentData

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    Public WithEvents chk_PvSShowCompositeEfficiencyCurve As System.Windows.Forms.CheckBox

#Region "Pressure vs. Flow"
    ''' <summary>
    ''' Plots the selected pump's head curve, capped at runout, and then the system curve, which is
    ''' found by solving the model once per flow point. The pump and the listed valves are
    ''' snapshotted first and restored afterwards, and the model is then re-solved, on both the
    ''' normal path and the cancel path. The efficiency curve is added last, only when its box is
    ''' checked, and only after the model has been restored.
    ''' </summary>
    Private Sub DrawSinglePumpSystemCurve_DEAD(ByRef ErrorFlag As Boolean)

        Dim PumpFlowTemp As Single
        Dim LastFlow As Single
        Dim LastPressure As Single
        Dim XCFStoTemp As Single
        Dim YFttoTemp As Single
        Dim ValveClosed As Single
        Dim JctStoreValve() As JunctionCommon = Nothing
        Dim PressureTemp As Single
        Dim FlowStartuklb As Single
        Dim FlowEndLb As Single
        Dim FlowTemp As Single
        Dim DeltaFlow As Single
        Dim X2temp As Integer
        Dim z As Integer
        Dim JctStoreMP As JunctionCommon
        Dim CstringDraw As String
        Dim PumpPressureTemp As Single
        Dim Xtemp As String
        Dim YCurve As String
        Dim FlowType As Integer
        Dim PressureType As Integer
        Dim PumpJct As Integer
        Dim jj As Integer
        Dim s1 As Double() = New Double(MaxJctIndex) {}

        If chklst_PvSControlValves.AFTList.Count > 0 Then
            ' Slots 1 to Count are used and slot 0 stays empty; the restore loops read slot i + 1.
            ' With no valves listed the array stays Nothing, and every valve loop runs zero times.
            ReDim JctStoreValve(chklst_PvSControlValves.AFTList.Count)
        End If

        Dim i As Integer
        Dim PumpConfigstore As PumpConfig
        Dim SuctionRhoAtJct As Single
        Dim ValveJct As Integer
        Dim StatusText As String
        Dim RunoutFlow As Single
        Dim PumpSpeed As Single
        Dim PumpCurveData As Boolean
        Dim RunoutTest As Boolean
        Dim RhogH As Single
        Dim ScaledEffy As Single
        Dim ScaledEffyD As Single
        Dim PumpSeriesTemp As DevExpress.XtraCharts.Series
        Dim PumpSeries As DevExpress.XtraCharts.Series
        Dim PumpEfficiencySeries As DevExpress.XtraCharts.Series
        Dim PlotFlow As Single
        Dim PlotPressure As Single
        Dim temporaryErrorFlag As Boolean

        PumpCurveData = PumpCurveExists()

        'Store old data to new junctions.
        If cmb_PvSCurveType.SelectedIndex = 0 Then 'one pump (single pump option)
            PumpJct = JctIndexFromTag(lst_PvSSinglePumps.Items(lst_PvSSinglePumps.SelectedIndex).Value)
        Else 'parallel pump (multiple pump option)
            ' Only the first checked pump is plotted, so at least one must be checked; the
            ' single-pump option likewise needs a selected list item.
            PumpJct = JctIndexFromTag(chklst_PvSMultiplePumps.CheckedItems(0).Value)
        End If

        JctStoreMP = New JunctionCommon()
        JctStoreMP.InitializeJctType(17)
        JctStoreMP.ThisIsATempObj = True
        ' This snapshot is what JctObj(PumpJct) is copied back from, on both the normal exit and
        ' the cancel exit, after the per-point solves have overwritten its design flow settings.
        JctStoreMP.CopyMeFrom(JctObj(PumpJct), 5)
        PumpConfigstore = New PumpConfig()
        PumpConfigstore = JctStoreMP.JPump.PumpConfig(JctStoreMP.JPump.CurrentConfig)

        For i = 1 To chklst_PvSControlValves.AFTList.Count
            ValveJct = JctIndexFromTag(chklst_PvSControlValves.AFTList(i - 1).Value)
            JctStoreValve(i) = New JunctionCommon()
            JctStoreValve(i).InitializeJctType(9)
            JctStoreValve(i).ThisIsATempObj = True
            JctStoreValve(i).CopyMeFrom(JctObj(ValveJct), 5)
        Next

        ' Store some info about the current combo box settings
        Xtemp = cmb_PvSXUnits.AFTListSelectedNameText()
        YCurve = cmb_PvSYUnits.AFTListSelectedNameText()
        FlowType = cmb_PVSFlowType.SelectedIndex
        PressureType = cmb_PvSPressureType.SelectedIndex

        If ComponentData.SystemData.VariableProperties = 0 Then
            ' Get the current suction fluid density
            SuctionRhoAtJct = SystemData.Density * Units_Mod.Convert_To_lbm_ft3(SystemData.DensityUnits)
        Else
            ' Get the current suction fluid density
            jj = Math.Abs(JctObj(PumpJct).PipeIndex(1))
            SuctionRhoAtJct = GetRhoAtJct(PumpJct, jj)
        End If

        PumpSpeed = GetPumpSpeedLocal(PumpJct, False) 'new variable speed pump
        AORPORProc.AddPump(PumpJct, Graph.AORPORProcessor.PumpSpeedEnum.None, False, cmb_PvSXUnits.AFTListSelectedNameText, FlowType, PumpSpeed)
        ' X2temp is the number of intervals, not points, so at least two data points are needed.
        ' With 11 points X2temp is 10, z runs 1 to 11, and point z sits at Start + (z - 1)/10 ×
        ' (End - Start).
        X2temp = CommonNumbers.CInteger(Me.cmb_PvSDataPoints.Text, False) - 1
        ' Multiplying a head by RhogH gives a pressure, and dividing a pressure by it gives a
        ' head; the unit conversions below use it both ways.
        RhogH = SuctionRhoAtJct * SystemData.Gravity * 0.0069444438888889

        FlowStartuklb = CommonNumbers.CSingle(Me.txt_PvSFlowStart.Text, False, False)
        FlowEndLb = CommonNumbers.CSingle(Me.txt_PvSFlowEnd.Text, False, False)
        DeltaFlow = (FlowEndLb - FlowStartuklb) / X2temp

        ' DeltaFlow is taken from the original range, so a zero start moves up by one step and the
        ' spacing shrinks. For example, start 0, end 100 and 11 points give DeltaFlow 10, and the
        ' points become 10, 19, 28 … 100; the curve never has a point at zero flow.
        If FlowStartuklb = 0.0# Then FlowStartuklb = DeltaFlow
        ' Convert the pump object flow to the X units selected by the user
        With JctStoreMP.JPump
            If .FlowUnits = "none" Then
                PumpFlowTemp = 0.0!
            Else
                Select Case .FlowType
                    Case 0 ' The pump flows are CFS
                        Select Case FlowType
                            Case 0 ' The output flows are CFS
                                PumpFlowTemp = Units_Mod.Convert_From_CFS(.FlowUnits) * Units_Mod.Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText)
                            Case 1 ' The output flows are lbm/s
                                PumpFlowTemp = Units_Mod.Convert_From_CFS(.FlowUnits) * (Units_Mod.Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1) / SuctionRhoAtJct)
                        End Select
                    Case 1 ' The pump flows are lbm/s
                        Select Case FlowType
                            Case 0 ' The output flows are CFS
                                PumpFlowTemp = Units_Mod.Convert_from_lbm_s(.FlowUnits, -1) * (Units_Mod.Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText) * SuctionRhoAtJct)
                            Case 1 ' The output flows are lbm/s
                                PumpFlowTemp = Units_Mod.Convert_from_lbm_s(.FlowUnits, -1) * Units_Mod.Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1)
                        End Select
                End Select
            End If

            ' Convert the pump object pressure to the Y units selected by the user
            Select Case .PressureType
                Case 0 ' The pump pressures are FEET
                    Select Case PressureType
                        Case 0 ' The output pressures are FEET
                            PumpPressureTemp = Units_Mod.Convert_To_Feet(.PressureUnits) * Units_Mod.Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
                        Case 1 ' The output pressures are PSI
                            PumpPressureTemp = Units_Mod.Convert_To_Feet(.PressureUnits) * RhogH * Units_Mod.ConvertPressure(1.0!, "", cmb_PvSYUnits.AFTListSelectedNameText, -1.0!)
                    End Select
                Case 1 ' The Pump Pressures are PSI
                    Select Case PressureType
                        Case 0 ' The output pressures are FEET
                            PumpPressureTemp = Units_Mod.ConvertPressure(1.0!, .PressureUnits, "", -1.0!) / RhogH * Units_Mod.Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
                        Case 1 ' The output pressures are PSI
                            PumpPressureTemp = Units_Mod.ConvertPressure(1.0!, .PressureUnits, cmb_PvSYUnits.AFTListSelectedNameText, -1.0!)
                    End Select
            End Select
        End With

        ' Convert the x units selected by the user to CFS
        Select Case FlowType
            Case 0 ' The selected units are CFS
                ' The volume case is multiplied by suction density, so flows passed to PumpDP and
                ' GetPumpEfficiency get the same density-based conversion whichever flow type is
                ' chosen.
                XCFStoTemp = Units_Mod.Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText) * SuctionRhoAtJct
            Case 1 ' The selected units are lbm/s
                XCFStoTemp = Units_Mod.Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1)
        End Select
        ' Convert the y units selected by the user to Feet
        Select Case PressureType
            Case 0 ' The selected units are FEET
                ' PumpDP results are scaled by this factor; only the head case divides by RhogH.
                YFttoTemp = Units_Mod.Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText) / RhogH
            Case 1 ' The selected units are PSI
                YFttoTemp = Units_Mod.ConvertPressure(1.0!, "", cmb_PvSYUnits.AFTListSelectedNameText, -1.0!)
        End Select

        'Graph all your single pump or multiple pumps
        If PumpCurveData = True Then
            'Find control point
            RunoutFlow = (PumpConfigstore.RunoutFlow / PumpFlowTemp) * PumpSpeed * JctObj(PumpJct).JPump.ImpellerRatio
            ' Runout scales with speed and impeller ratio. For example, a stored runout of 1000 at
            ' a unit factor, speed 0.9 and ratio 1 gives 900. The pump's own Speed takes
            ' precedence unless it is exactly 1.
            If JctObj(PumpJct).JPump.Speed <> 1 Then
                RunoutFlow = (PumpConfigstore.RunoutFlow / PumpFlowTemp) * (JctObj(PumpJct).JPump.Speed) * JctObj(PumpJct).JPump.ImpellerRatio
            Else
                RunoutFlow = (PumpConfigstore.RunoutFlow / PumpFlowTemp) * PumpSpeed * JctObj(PumpJct).JPump.ImpellerRatio
            End If
            RunoutTest = False
            ValveClosed = 0

            PumpSeries = FORMGraph.GraphSeriesSwiftNew

            For z = 1 To X2temp + 1  'this statment plots the pump curve
                FlowTemp = (((z - 1) / (X2temp)) * (FlowEndLb - FlowStartuklb)) + FlowStartuklb
                ' The first point at or past runout is pulled back to exactly the runout flow,
                ' once only. A runout of zero or less means no cap.
                If FlowTemp >= RunoutFlow And RunoutFlow > 0 And RunoutTest = False Then
                    FlowTemp = RunoutFlow
                    RunoutTest = True
                End If

                PressureTemp = PumpDP(PumpJct, FlowTemp * XCFStoTemp, True, False, PumpSpeed, False, False, -1.0!) * YFttoTemp
                ' A negative head past shutoff is plotted as zero.
                If PressureTemp < 0.0! Then
                    PressureTemp = 0.0!
                End If

                ValveClosed = Maximum(PressureTemp, ValveClosed)
                ' Points past runout repeat the last point, so the series keeps X2temp + 1 points
                ' but ends flat at runout.
                If (FlowTemp <= RunoutFlow Or RunoutFlow <= 0) Then
                    PlotPressure = PressureTemp
                    PlotFlow = FlowTemp
                    LastFlow = FlowTemp
                    LastPressure = PressureTemp
                Else
                    'Recall the last values once the runout point is reached
                    PlotPressure = LastPressure
                    PlotFlow = LastFlow
                End If

                FORMGraph.GraphSeriesAddPoint(PumpSeries, PlotFlow, PlotPressure, True)

                ' Add and process points for AORP purposes
                AORPORProc.ProcessPoints(PumpJct, PumpSeries, Graph.AORPORProcessor.PumpSpeedEnum.None, False)
            Next

            FORMGraph.GRA_Data.Series.Add(PumpSeries)
            PumpSeries.LegendText = JctObj(PumpJct).Number

        End If
        ' Process the final points for AORP purposes
        AORPORProc.FinalizePoints(PumpJct, Graph.AORPORProcessor.PumpSpeedEnum.None, False)

        With JctObj(PumpJct).JPump
            Select Case Me.cmb_PVSFlowType.SelectedIndex
                Case 0 ' Volume Flow
                    ' DesignFlowHead is set per point below in the chosen X units, so the pump's
                    ' type and units must follow the selected flow type first.
                    .PumpType = 1
                Case 1 ' Mass Flow
                    .PumpType = 2
            End Select
            .DesignFlowHeadUnits = Xtemp
        End With

        ' Reset the valve configs back
        For i = 0 To chklst_PvSControlValves.AFTList.Count - 1
            ValveJct = JctIndexFromTag(chklst_PvSControlValves.AFTList(i).Value)
            ' These valve settings hold only for the system-curve solves; every listed valve is
            ' copied back from JctStoreValve afterwards.
            If chklst_PvSControlValves.GetItemChecked(i) Then
                With JctObj(ValveJct)
                    .JControlValve.ClosedType = 0
                    .SpecialCondition = 2
                End With
            Else
                With JctObj(ValveJct)
                    .JControlValve.ClosedType = 2
                    .SpecialCondition = 0
                End With
            End If
        Next

        StatusText = "Please wait. Generating pump curve vs. system curve. " & vbCrLf
        Graph.FormGraphCancel.DisplayStatus(StatusText, True)

        'Now run through the system curve

        PumpSeriesTemp = FORMGraph.GraphSeriesSwiftNew
        For z = 1 To X2temp + 1
            FlowTemp = (((z - 1) / (X2temp)) * (FlowEndLb - FlowStartuklb)) + FlowStartuklb
            'Set the boundary condition and throughput at the source node
            JctObj(PumpJct).JPump.DesignFlowHead = FlowTemp / JctObj(PumpJct).JPump.NumberParallelPumps

            CstringDraw = " Pump vs. System Curve, Plot Point # = " & ToSTR(z) & _
                            ", Flow = " & ToSTR(FlowTemp) & _
                            " " & cmb_PvSXUnits.AFTListSelectedNameText

            Graph.FormGraphCancel.DisplayStatus(StatusText & " Point " & ToSTR(z) & " of " & ToSTR(X2temp + 1) & _
                            ", Flow = " & ToSTR(FlowTemp) & " " & cmb_PvSXUnits.AFTListSelectedNameText, True)
            ' Lets the cancel button's click be handled between solves.
            Application.DoEvents()

            'Jump out of the event code if the user has selected the 'CANCEL' button.
            If Graph.FormGraphCancel.DisplayStatusCancel = True Then
                ErrorFlag = True
                ' A cancel skips the rest of the curve and goes straight to the restore code.
                GoTo Next_0Pumps
            End If

            RunSolver(SolveMod.runsolverEnum.runsolverGraph, ErrorFlag, CstringDraw)

            If ErrorFlag = True Then
                ' On a solver failure the loop stops, but the partial system series is still added
                ' and the model is still restored.
                Exit For
            End If

            If ErrorFlag = False Then
                Select Case PressureType
                    Case 1
                        GetJctOutputVars(s1, 6, YCurve, PumpJct, True, -1, False, 3, True)
                    Case 0
                        GetJctOutputVars(s1, 11, YCurve, PumpJct, True, -1, False, 3, True)
                End Select
                PressureTemp = -s1(PumpJct)
                FORMGraph.GraphSeriesAddPoint(PumpSeriesTemp, FlowTemp, PressureTemp, True)
            End If
        Next

        FORMGraph.GRA_Data.Series.Add(PumpSeriesTemp)
        PumpSeriesTemp.LegendText = "SYSTEM"

        Graph.FormGraphCancel.DisplayStatus("", True)

        'Clean up items
        JctObj(PumpJct).CopyMeFrom(JctStoreMP, 5)
        JctStoreMP = Nothing
        PumpConfigstore = Nothing

        'Put back our old config in case of failed solver run.
        For i = 0 To chklst_PvSControlValves.AFTList.Count - 1
            ValveJct = JctIndexFromTag(chklst_PvSControlValves.AFTList(i).Value)
            JctObj(ValveJct).CopyMeFrom(JctStoreValve(i + 1), 5)
            JctStoreValve(i + 1) = Nothing
        Next
        'Resolve the model due to possibilty that the Solver has failed before.
        CstringDraw = ""
        ' ErrorFlag now reflects this final solve.
        RunSolver(SolveMod.runsolverEnum.runsolverGraph, ErrorFlag, CstringDraw)
        ComponentData.ScenarioMgr.UnarchiveOutput(1, False)

        SortOutputByTag()

        'Add in efficiency curve.
        'Only add if the flag is set!
        Select Case chk_PvSShowCompositeEfficiencyCurve.CheckState
            Case CheckState.Checked
            Case Else
                Exit Sub
        End Select

        PumpEfficiencySeries = FORMGraph.GraphSeriesSwiftNew
        'Only recalc if speed = 1. If not the data is correct.
        If PumpSpeed <> 1.0! Then
            With JctObj(PumpJct).JPump
                .UpdatePumpCurveData(.ImpellerSizeSolver,
                                     .ImpellerRatio,
                                     PumpSpeed,
                                     .LastCH,
                                     .LastCQ,
                                     .LastCE)
            End With
        End If

        For z = 1 To X2temp + 1
            FlowTemp = (((z - 1) / (X2temp)) * (FlowEndLb - FlowStartuklb)) + FlowStartuklb
            i = 1

            ' Efficiency is plotted in percent, with negative values clamped to zero.
            ScaledEffy = JctObj(PumpJct).JPump.GetPumpEfficiency(FlowTemp * XCFStoTemp, True) * 100.0!
            If ScaledEffy < 0.0! Then
                ScaledEffy = 0.0!
            End If

            ScaledEffyD = ScaledEffy
            FORMGraph.GraphSeriesAddPoint(PumpEfficiencySeries, FlowTemp, ScaledEffyD, True)
        Next

        'Set axis
        DirectCast(PumpEfficiencySeries.View, SwiftPlotSeriesView).AxisY = FORMGraph.GraphAxisY2AddSwift

        FORMGraph.GRA_Data.Series.Add(PumpEfficiencySeries)
        PumpEfficiencySeries.LegendText = "X"
        PumpEfficiencySeries.Tag = "X"

        Exit Sub


' This is reached only from a cancel, which has already set ErrorFlag to True.
Next_0Pumps:
        StatusText = "Please wait for data to be reset."
        Graph.FormGraphCancel.DisplayStatus("", True)

        ' Saved so that a successful re-solve cannot clear the cancel's error state.
        temporaryErrorFlag = ErrorFlag

        'Make sure everything is inline with prior.
        JctObj(PumpJct).CopyMeFrom(JctStoreMP, 5)
        JctStoreMP = Nothing
        PumpConfigstore = Nothing

        'Put back our old config in case of failed solver run.
        For i = 0 To chklst_PvSControlValves.AFTList.Count - 1
            ValveJct = JctIndexFromTag(chklst_PvSControlValves.AFTList(i).Value)
            JctObj(ValveJct).CopyMeFrom(JctStoreValve(i + 1), 5)
            JctStoreValve(i + 1) = Nothing
        Next
        'Resolve the model due to possibilty that the Solver has failed before.
        CstringDraw = ""
        RunSolver(SolveMod.runsolverEnum.runsolverGraph, ErrorFlag,
                  CstringDraw) 'Rerun so the junctions are inline with what is expected. Same setup as prior.
        If ErrorFlag = False Then
            ErrorFlag = temporaryErrorFlag
        End If

        ComponentData.ScenarioMgr.UnarchiveOutput(1, False)

        SortOutputByTag()
    End Sub
    ''' <summary>
    ''' Returns only the efficiency series for the first selected pump in the multi-pump tree, which
    ''' must be non-empty. The list is empty when the efficiency box is unchecked. The model is
    ''' neither changed nor solved here.
    ''' </summary>
    Private Function DrawSinglePumpSystemCurveOnlyEfficiency(ByRef ErrorFlag As Boolean) As List(Of DevExpress.XtraCharts.Series)

        'Set data to output.
        Dim OutPutList As New List(Of DevExpress.XtraCharts.Series)()

        Dim FlowStartuklb As Single
        Dim FlowEndLb As Single
        Dim FlowTemp As Single
        Dim DeltaFlow As Single
        Dim X2temp As Integer
        Dim z As Integer
        Dim Xtemp As String
        Dim YCurve As String
        Dim FlowType As Integer
        Dim PressureType As Integer
        Dim PumpIndex As Integer
        Dim jj As Integer
        Dim s1 As Double() = New Double(MaxJctIndex) {}
        Dim i As Integer
        Dim SuctionRhoAtJct As Single
        Dim PumpSpeed As Single
        Dim PumpCurveData As Boolean
        Dim XCFStoTemp As Single
        Dim YFttoTemp As Single
        Dim RhogH As Single
        Dim ScaledEffy As Single
        Dim ScaledEffyD As Single

        PumpCurveData = PumpCurveExists()

        PumpIndex = tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Selected, False)(0).index

        Xtemp = cmb_PvSXUnits.AFTListSelectedNameText()
        YCurve = cmb_PvSYUnits.AFTListSelectedNameText()
        FlowType = cmb_PVSFlowType.SelectedIndex
        PressureType = cmb_PvSPressureType.SelectedIndex

        If ComponentData.SystemData.VariableProperties = 0 Then
            ' Get the current suction fluid density
            SuctionRhoAtJct = SystemData.Density * Units_Mod.Convert_To_lbm_ft3(SystemData.DensityUnits)
        Else
            ' Get the current suction fluid density
            jj = Math.Abs(JctObj(PumpIndex).PipeIndex(1))
            SuctionRhoAtJct = GetRhoAtJct(PumpIndex, jj)
        End If

        PumpSpeed = GetPumpSpeedLocal(PumpIndex, False)
        X2temp = CommonNumbers.CInteger(Me.cmb_PvSDataPoints.Text, False) - 1
        RhogH = SuctionRhoAtJct * SystemData.Gravity * 0.0069444438888889

        FlowStartuklb = CommonNumbers.CSingle(Me.txt_PvSFlowStart.Text, False, False)
        FlowEndLb = CommonNumbers.CSingle(Me.txt_PvSFlowEnd.Text, False, False)
        DeltaFlow = (FlowEndLb - FlowStartuklb) / X2temp
        ' The zero-start shift applies only when EnableMisaVoFeatures is False; otherwise the
        ' curve starts at zero flow.
        If FlowStartuklb = 0.0 And EnableMisaVoFeatures = False Then FlowStartuklb = DeltaFlow

        ' Convert the x units selected by the user to CFS
        Select Case FlowType
            Case 0 ' The selected units are CFS
                XCFStoTemp = Units_Mod.Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText) * SuctionRhoAtJct
            Case 1 ' The selected units are lbm/s
                XCFStoTemp = Units_Mod.Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1)
        End Select
        ' Convert the y units selected by the user to Feet
        Select Case PressureType
            Case 0 ' The selected units are FEET
                YFttoTemp = Units_Mod.Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText) / RhogH
            Case 1 ' The selected units are PSI
                YFttoTemp = Units_Mod.ConvertPressure(1.0!, "", cmb_PvSYUnits.AFTListSelectedNameText, -1.0!)
        End Select

        Select Case chk_PvSShowCompositeEfficiencyCurve.CheckState
            Case CheckState.Checked
            Case Else
                Return OutPutList
        End Select

        Dim PumpEfficiencySeries As DevExpress.XtraCharts.Series = FORMGraph.GraphSeriesSwiftNew

        For z = 1 To X2temp + 1
            FlowTemp = (((z - 1) / (X2temp)) * (FlowEndLb - FlowStartuklb)) + FlowStartuklb
            i = 1
            ScaledEffy = JctObj(PumpIndex).JPump.GetPumpEfficiency(FlowTemp * XCFStoTemp, True) * 100.0!
            If ScaledEffy < 0.0! Then
                ScaledEffy = 0.0!
            End If
            ScaledEffyD = ScaledEffy
            FORMGraph.GraphSeriesAddPoint(PumpEfficiencySeries, FlowTemp, ScaledEffyD, True)
        Next

        ' Set text.
        PumpEfficiencySeries.LegendText = GlobalDeclarations.JctObj(PumpIndex).Number.ToString & ":Efficiency:A:" & PumpSpeed * 100.0! & "%"

        OutPutList.Add(PumpEfficiencySeries)

        Return OutPutList
    End Function
#End Region

End Class
