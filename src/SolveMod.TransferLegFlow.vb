Option Strict Off
Option Explicit On

Imports DevExpress.Utils.Design
Imports System.Drawing.Design
Imports System.ServiceModel
Imports System.Data.SqlClient
Imports System.Reflection
Imports DevExpress.Utils.Frames
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports EGIS.ShapeFileLib
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Data.OleDb
Imports System.IO.Path
Imports System.Security.Cryptography
Imports DevExpress.Skins

Partial Module SolveMod

    '** Special control valve handling
#Region "Solver Leg Use"
    '------------------------------------------------------
#End Region
#Region "Tee Loss Evaluation"
    '------------------------------------------------------
    Private Function TeeStraightLossRounded(ByRef FlowPipeTee() As Double, ByRef Pattern As Integer, ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal Angle As Single) As Single
        '------------------------------------------------------
        'Evaluates pressure loss for flow in ONE PIPE of a Tee/Wye
        'The pipe is chosen using PipeIndex
        'Based on Solution pattern "Pattern"
        'Based on phi = Angle  (branch = "combining" leg of tee)
        'The results are not ADDITIVE. The normal case is to use this subroutine twice, once
        'for pipeindex=pipeindex1, and again for pipeindex=pipeindex2
        'All three pipes must use the loss type "RoundData"
        'Use the normal tee formulation
        'The alternate tee loss model DOES NOT APPLY
        'Angle (=phi) is DEGREES (not radians)
        'Localized variables
        Dim c As Single 'pipe flow velocity
        ' Returns a loss coefficient for one leg. The leg named zero-loss in each pattern returns
        ' 0, and each other leg needs its own call. FlowPipeTee holds leg flows by position 1 to 3
        ' and may be modified.
        Dim cRef As Single 'reference flow velocity
        Dim ic As Integer 'pipe index tag of the reference pipe
        Dim rho1 As Single 'inlet flow density
        Dim VelPressureRatio As Single
        Dim lossG As Single 'straight loss
        Dim lossB As Single 'reference dynamic pressure
        Dim lossP As Single 'branch loss
        Dim LossLocal As Single 'subroutine output
        Dim MinSplit As Single
        Dim Pipe1, Pipe2, Pipe3 As Integer
        Dim ErrCode As Integer
        Dim AreaRatio As Single
        Dim rho1rho3 As Single
        ErrCode = 0
        ' A user split is taken only within 0 to 0.1 inclusive. Anything else falls back to 0.001.
        If (UserMinFlowSplit >= 0 And UserMinFlowSplit <= 0.1) Then
            MinSplit = UserMinFlowSplit
        Else
            MinSplit = 0.001 '!Set smallest flow split (used in Tee computation to avoid div by zero)
        End If
        '
        If JctObj(JctIndex).JTeeWye.LossType = 2 Then
            'Use constant tee loss for this type
            LossLocal = 0.0
        Else
            ' Positions 1 to 3 of the junction's pipe list are the tee legs. LossType 2 skips all
            ' of this and returns 0.
            With JctObj(JctIndex)
                Pipe1 = .PipeIndex(1)
                Pipe2 = .PipeIndex(2)
                Pipe3 = .PipeIndex(3)
            End With
            ' A Pattern outside 1 to 6, or a PipeIndex matching none of the three pipes, falls
            ' through with LossLocal at its default 0.
            Select Case Pattern
                '"General" pattern if Pipe1 has two branches
                Case 1
                    '       branch pipe 1 converging,
                    '       sudden contraction from pipe 1 to 2,
                    '       straight divergent through pipe 3
                    If PipeIndex = Pipe1 Then
                        LossLocal = 0.0
                    ElseIf PipeIndex = Pipe3 Then
                        'This branch has a diverging Tee fitting
                        '   use volume flow rates here, NOT mass
                        'but velocity is based on mass continuity
                        Angle = 180 - Angle 'equation value is supplement of pipe connection angle
                        ' Angle is ByVal, so the supplement and the clamp stay local. A 60°
                        ' connection becomes 120, then 90.
                        If Angle > 90.0 Then Angle = 90.0 'limit to max. angular range
                        ic = Pipe1 'use Area from larger area pipe
                        cRef = FlowPipeTee(1) / (PipeObj(ic).Area(diaChangeEnum.diaSolverReduced) * PipeObj(ic).rho)
                        'Split fraction for tee is based on mass flow in LARGER pipe
                        rho1rho3 = PipeObj(ic).rho / PipeObj(Pipe3).rho
                        ' Mass ratio times the density ratio gives the volume-flow ratio Q3/Q1.
                        ' With m3 2, m1 10 and equal densities, the ratio is 0.2.
                        VelPressureRatio = Math.Abs(FlowPipeTee(3) / FlowPipeTee(1) * rho1rho3)
                        'Correct for velocity inconsistency
                        If VelPressureRatio < MinSplit Then
                            VelPressureRatio = MinSplit
                            ' FlowPipeTee is written back, so the caller's pipe-3 flow is raised
                            ' to exactly MinSplit of the reference volume flow. With m1 10, equal
                            ' densities and MinSplit 0.001, m3 becomes ±0.01. A zero flow has
                            ' Math.Sign 0 and stays zero.
                            FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * VelPressureRatio * Math.Abs(FlowPipeTee(1) / rho1rho3)
                        End If
                        If VelPressureRatio > 1 Then VelPressureRatio = 1 'Practical limit, (cannot separate a flow through a small orifice)
                        AreaRatio = PipeObj(Pipe3).Area(diaChangeEnum.diaSolverReduced) / PipeObj(ic).Area(diaChangeEnum.diaSolverReduced)
                        lossG = TeeWye_Mod.TeeDivergeRoundData(VelPressureRatio, AreaRatio, Angle) 'pressure loss in tee fitting
                        'reference velocity for this branch in JUNCTION
                        c = FlowPipeTee(3) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho)
                        ' The small-velocity cutoff returns zero loss instead of dividing by a
                        ' near-zero c.
                        If Math.Abs(c) > 0.0000000001 Then
                            ' Re-references the coefficient from velocity cRef to the branch
                            ' velocity c: K·(cRef/c)². With lossG 0.5, cRef 4 and c 2, the result
                            ' is 2.0.
                            LossLocal = lossG * (cRef / c) ^ 2 'pressure loss for flow in this branch pipe
                        Else
                            LossLocal = 0.0
                        End If
                    ElseIf PipeIndex = Pipe2 Then
                        ' Pipe2 receives the caller's Angle unchanged, since the supplement is
                        ' taken only in the Pipe3 branch.
                        LossLocal = TeeStraightLoss(FlowPipeTee, Pattern, JctIndex, PipeIndex, Angle)
                    End If
                Case 2
                    '       to merge pipe 1 with pipe 2, straight
                    '       from pipe 1 to pipe 2,  converging into pipe 3
                    '
                    If PipeIndex = Pipe2 Then
                        LossLocal = 0.0
                    Else
                        'Here, pipe2 is always the final single outlet
                        ic = Pipe2 'use Area from larger area pipe
                        rho1rho3 = PipeObj(ic).rho / PipeObj(Pipe3).rho
                        VelPressureRatio = Math.Abs(FlowPipeTee(3) / FlowPipeTee(2) * rho1rho3)
                        'Correct for velocity inconsistency
                        If VelPressureRatio < MinSplit Then
                            VelPressureRatio = MinSplit
                            FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * VelPressureRatio * Math.Abs(FlowPipeTee(2) / rho1rho3)
                        End If
                        If VelPressureRatio > 1 Then VelPressureRatio = 1 'Practical limit, (cannot separate a flow through a small orifice)
                        ' Unlike patterns 1 and 4, no supplement is taken here; the angle is only
                        ' clamped.
                        AreaRatio = PipeObj(Pipe3).Area(diaChangeEnum.diaSolverReduced) / PipeObj(ic).Area(diaChangeEnum.diaSolverReduced)
                        'Water Exp Manual gives Area1,2/Area3 NOT Area3/Area1,2
                        If Angle > 90.0 Then Angle = 90.0 'limit to max. angular range
                        'Find the real dynamic pressure for the straight-thru reference velocity in the tee loss model
                        lossB = DynPressureInPipe_Fathom(FlowPipeTee(2), ic)
                        'case study Pipe1
                        If PipeIndex = Pipe1 Then
                            lossG = TeeWye_Mod.TeeConvergeStraightRoundData(VelPressureRatio, AreaRatio, Angle)
                            'reference velocity for this branch in JUNCTION
                            If FlowPipeTee(1) <> 0 Then
                                ' Converts the coefficient from Pipe2's dynamic pressure (lossB)
                                ' to Pipe1's own. A zero flow in Pipe1 returns zero instead of
                                ' dividing.
                                LossLocal = lossG * lossB / DynPressureInPipe_Fathom(FlowPipeTee(1), Pipe1)
                            Else
                                LossLocal = 0.0
                            End If
                            'case study Pipe3
                        ElseIf PipeIndex = Pipe3 Then
                            lossP = TeeWye_Mod.TeeConvergeBranchRoundData(VelPressureRatio, AreaRatio, Angle)
                            If FlowPipeTee(3) <> 0 Then
                                LossLocal = lossP * lossB / DynPressureInPipe_Fathom(FlowPipeTee(3), Pipe3)
                            Else
                                LossLocal = 0.0
                            End If
                        End If
                    End If
                Case 3
                    'Pattern 3:  the reverse of pattern 1
                    'Note that Pipe1 is the extra leg in this pattern (angle 3-2)
                    '
                    If PipeIndex = Pipe2 Then
                        LossLocal = 0.0
                    ElseIf PipeIndex = Pipe3 Then
                        'This branch has a diverging Tee fitting
                        '   use volume flow rates here, NOT mass
                        'but velocity is based on mass continuity
                        If Angle > 90.0 Then Angle = 90.0 'limit to max. angular range
                        ' Pattern 3 mirrors pattern 1 with Pipe2 as reference, but the angle is
                        ' clamped without taking the supplement.
                        ic = Pipe2 'use Area from larger area pipe
                        cRef = FlowPipeTee(2) / (PipeObj(ic).Area(diaChangeEnum.diaSolverReduced) * PipeObj(ic).rho)
                        rho1rho3 = PipeObj(ic).rho / PipeObj(Pipe3).rho
                        VelPressureRatio = Math.Abs(FlowPipeTee(3) / FlowPipeTee(2) * rho1rho3)
                        'Correct for velocity inconsistency
                        If VelPressureRatio < MinSplit Then
                            VelPressureRatio = MinSplit
                            FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * VelPressureRatio * Math.Abs(FlowPipeTee(2) / rho1rho3)
                        End If
                        If VelPressureRatio > 1 Then VelPressureRatio = 1 'Practical limit, (cannot separate a flow through a small orifice)
                        AreaRatio = PipeObj(Pipe3).Area(diaChangeEnum.diaSolverReduced) / PipeObj(ic).Area(diaChangeEnum.diaSolverReduced)
                        lossG = TeeWye_Mod.TeeDivergeRoundData(VelPressureRatio, AreaRatio, Angle) 'pressure loss in tee fitting
                        'reference velocity for this branch in JUNCTION
                        c = FlowPipeTee(3) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho)
                        If Math.Abs(c) > 0.0000000001 Then
                            LossLocal = lossG * (cRef / c) ^ 2 'pressure loss for flow in this branch pipe
                        Else
                            LossLocal = 0.0
                        End If
                        'case study Pipe1
                    ElseIf PipeIndex = Pipe1 Then
                        LossLocal = TeeStraightLoss(FlowPipeTee, Pattern, JctIndex, PipeIndex, Angle)
                    End If
                Case 4
                    '       to merge pipe 2 with pipe 1, straight
                    '       from pipe 2 to pipe 1, converging into pipe 3
                    '       defined by angle between pipes 2 and 3
                    If PipeIndex = Pipe1 Then
                        LossLocal = 0.0
                    Else
                        'Here, pipe1 is the reference pipe
                        ic = Pipe1 'use Area from larger area pipe
                        ' Pattern 4 takes the supplement as pattern 1 does. The second clamp below
                        ' has no further effect.
                        Angle = 180 - Angle 'equation value is supplement of pipe connection angle
                        If Angle > 90.0 Then Angle = 90.0 'limit to max. angular range
                        rho1rho3 = PipeObj(ic).rho / PipeObj(Pipe3).rho
                        VelPressureRatio = Math.Abs(FlowPipeTee(3) / FlowPipeTee(1) * rho1rho3)
                        'Correct for velocity inconsistency
                        If VelPressureRatio < MinSplit Then
                            VelPressureRatio = MinSplit
                            FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * VelPressureRatio * Math.Abs(FlowPipeTee(1) / rho1rho3)
                        End If
                        If VelPressureRatio > 1 Then VelPressureRatio = 1 'Practical limit, (cannot separate a flow through a small orifice)
                        AreaRatio = PipeObj(Pipe3).Area(diaChangeEnum.diaSolverReduced) / PipeObj(ic).Area(diaChangeEnum.diaSolverReduced)
                        If Angle > 90.0 Then Angle = 90.0 'limit to max. angular range
                        'Find the real dynamic pressure for the straight-thru reference velocity in the tee loss model
                        lossB = DynPressureInPipe_Fathom(FlowPipeTee(1), ic)
                        'case study Pipe2
                        If PipeIndex = Pipe2 Then
                            lossG = TeeWye_Mod.TeeConvergeStraightRoundData(VelPressureRatio, AreaRatio, Angle)
                            'reference velocity for this branch in JUNCTION
                            If FlowPipeTee(2) <> 0 Then
                                LossLocal = lossG * lossB / DynPressureInPipe_Fathom(FlowPipeTee(2), Pipe2)
                            Else
                                LossLocal = 0.0
                            End If
                            'case study Pipe3
                        ElseIf PipeIndex = Pipe3 Then
                            lossP = TeeWye_Mod.TeeConvergeBranchRoundData(VelPressureRatio, AreaRatio, Angle)
                            If FlowPipeTee(3) <> 0 Then
                                LossLocal = lossP * lossB / DynPressureInPipe_Fathom(FlowPipeTee(3), Pipe3)
                            Else
                                LossLocal = 0.0
                            End If
                        End If
                    End If
                Case 5
                    '
                    ' this is two legs diverging from pipe1, pipe 2 on straight path,
                    '   pipe3 is a branch path
                    '
                    If PipeIndex = Pipe3 Then
                        LossLocal = 0.0
                    Else
                        'Always use pipe3 for reference velocity
                        ic = Pipe3
                        ' Both Pipe1 and Pipe2 losses are referred to Pipe3's velocity.
                        cRef = FlowPipeTee(3) / (PipeObj(ic).Area(diaChangeEnum.diaSolverReduced) * PipeObj(ic).rho)
                        ErrCode = FindPipeEndpoint(PipeIndex, JctIndex)
                        If PipeIndex = Pipe1 Then
                            If FlowPipeTee(1) < (MinSplit * FlowPipeTee(3)) Then
                                'Correct for velocity inconsistency
                                VelPressureRatio = MinSplit
                                rho1rho3 = PipeObj(ic).rho / PipeObj(Pipe1).rho
                                ' Rewrites Pipe1's flow so its volume flow is MinSplit of Pipe3's.
                                ' The ElseIf does the reverse when Pipe3 is the small one. The
                                ' caller's array sees the change.
                                FlowPipeTee(1) = Math.Sign(FlowPipeTee(1)) * VelPressureRatio * Math.Abs(FlowPipeTee(3) / rho1rho3)
                            ElseIf FlowPipeTee(3) < (MinSplit * FlowPipeTee(1)) Then
                                VelPressureRatio = MinSplit
                                rho1rho3 = PipeObj(Pipe1).rho / PipeObj(ic).rho
                                FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * VelPressureRatio * Math.Abs(FlowPipeTee(1) / rho1rho3)
                            End If
                            rho1 = PipeObj(Pipe1).rho 'set appropriate density for this pipe
                            c = FlowPipeTee(1) / (PipeObj(Pipe1).Area(diaChangeEnum.diaSolverReduced) * rho1) 'velocity for pressure profile
                        Else
                            If FlowPipeTee(2) < (MinSplit * FlowPipeTee(3)) Then
                                'Correct for velocity inconsistency
                                VelPressureRatio = MinSplit
                                rho1rho3 = PipeObj(ic).rho / PipeObj(Pipe2).rho
                                FlowPipeTee(2) = Math.Sign(FlowPipeTee(2)) * VelPressureRatio * Math.Abs(FlowPipeTee(3) / rho1rho3)
                            ElseIf FlowPipeTee(3) < (MinSplit * FlowPipeTee(2)) Then
                                VelPressureRatio = MinSplit
                                rho1rho3 = PipeObj(Pipe2).rho / PipeObj(ic).rho
                                FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * VelPressureRatio * Math.Abs(FlowPipeTee(2) / rho1rho3)
                            End If
                            rho1 = PipeObj(Pipe2).rho 'set appropriate density for this pipe
                            c = FlowPipeTee(2) / (PipeObj(Pipe2).Area(diaChangeEnum.diaSolverReduced) * rho1) 'velocity for pressure profile
                        End If
                        If PipeIndex = Pipe1 Then
                            ' The ratio passed here is a mass-flow ratio taken after the clamps,
                            ' not the volume ratio used in patterns 1 to 4.
                            lossG = TeeWye_Mod.MillerTeeBranchFlow(2, FlowPipeTee(1) / FlowPipeTee(3))
                        ElseIf PipeIndex = Pipe2 Then
                            lossG = TeeWye_Mod.MillerTeeBranchFlow(2, FlowPipeTee(2) / FlowPipeTee(3))
                        Else
                            lossG = TeeWye_Mod.MillerTeeBranchFlow(2, 1.0) 'using Pipe3 as reference legs
                        End If
                        ' This is an exact-zero test, unlike the 1e-10 cutoff in patterns 1 and 3.
                        If c <> 0 Then
                            LossLocal = lossG * (cRef / c) ^ 2 'pressure loss for flow in this branch pipe
                        Else
                            LossLocal = 0.0
                        End If
                    End If
                ' Pattern 6 repeats pattern 5, except the curve selector for MillerTeeBranchFlow
                ' is 4 instead of 2 and FindPipeEndpoint is not called.
                Case 6
                    '
                    ' this is two legs diverging from pipe1, pipe 2 on straight path,
                    '   pipe3 is a branch path
                    '
                    If PipeIndex = Pipe3 Then
                        LossLocal = 0.0
                    Else
                        'Always use pipe3 for reference velocity
                        ic = Pipe3
                        cRef = FlowPipeTee(3) / (PipeObj(ic).Area(diaChangeEnum.diaSolverReduced) * PipeObj(ic).rho)
                        If PipeIndex = Pipe1 Then
                            If FlowPipeTee(1) < (MinSplit * FlowPipeTee(3)) Then
                                'Correct for velocity inconsistency
                                VelPressureRatio = MinSplit
                                rho1rho3 = PipeObj(ic).rho / PipeObj(Pipe1).rho
                                FlowPipeTee(1) = Math.Sign(FlowPipeTee(1)) * VelPressureRatio * Math.Abs(FlowPipeTee(3) / rho1rho3)
                            ElseIf FlowPipeTee(3) < (MinSplit * FlowPipeTee(1)) Then
                                VelPressureRatio = MinSplit
                                rho1rho3 = PipeObj(Pipe1).rho / PipeObj(ic).rho
                                FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * VelPressureRatio * Math.Abs(FlowPipeTee(1) / rho1rho3)
                            End If
                            rho1 = PipeObj(Pipe1).rho 'set appropriate density for this pipe
                            c = FlowPipeTee(1) / (PipeObj(Pipe1).Area(diaChangeEnum.diaSolverReduced) * rho1) 'velocity for pressure profile
                        Else
                            If FlowPipeTee(2) < (MinSplit * FlowPipeTee(3)) Then
                                'Correct for velocity inconsistency
                                VelPressureRatio = MinSplit
                                rho1rho3 = PipeObj(ic).rho / PipeObj(Pipe2).rho
                                FlowPipeTee(2) = Math.Sign(FlowPipeTee(2)) * VelPressureRatio * Math.Abs(FlowPipeTee(3) / rho1rho3)
                            ElseIf FlowPipeTee(3) < (MinSplit * FlowPipeTee(2)) Then
                                VelPressureRatio = MinSplit
                                rho1rho3 = PipeObj(Pipe2).rho / PipeObj(ic).rho
                                FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * VelPressureRatio * Math.Abs(FlowPipeTee(2) / rho1rho3)
                            End If
                            rho1 = PipeObj(Pipe2).rho 'set appropriate density for this pipe
                            c = FlowPipeTee(2) / (PipeObj(Pipe2).Area(diaChangeEnum.diaSolverReduced) * rho1) 'velocity for pressure profile
                        End If
                        If PipeIndex = Pipe1 Then
                            lossG = TeeWye_Mod.MillerTeeBranchFlow(4, FlowPipeTee(1) / FlowPipeTee(3))
                        ElseIf PipeIndex = Pipe2 Then
                            lossG = TeeWye_Mod.MillerTeeBranchFlow(4, FlowPipeTee(2) / FlowPipeTee(3))
                        Else
                            lossG = TeeWye_Mod.MillerTeeBranchFlow(4, 1.0) 'using Pipe3 as reference legs
                        End If
                        If c <> 0 Then
                            LossLocal = lossG * (cRef / c) ^ 2 'pressure loss for flow in this branch pipe
                        Else
                            LossLocal = 0.0
                        End If
                    End If
            End Select
        End If
        'RETURN LOSS COEFFICIENT
        TeeStraightLossRounded = LossLocal
    End Function
#End Region
#Region "Totalization of system flow on all or one leg for +/- directions"
    '------------------------------------------------------
    Private Function TotalInFlow(ByRef FlowType As Integer, ByVal Direction As Integer) As Single
        '------------------------------------------------------
        'Calculated the sum of flow into all of all legs in the system, or selected 1 leg
        'Performs a calculation on the junction list because that method is
        'unambiguous.
        'Returns flow in the direction of the input direction flag
        '   i.e. a +1 input returns the sum of all outflows that flow into a junction
        'FlowType flag is 0 for volume flow, 1 for mass flow calc
        Dim i As Integer
        Dim ii As Integer
        Dim ijsum As Single
        Dim ji As Integer
        Dim Totalflow As Single
        Dim pu As Integer
        Dim MaxJctNum As Integer
        Dim NumPipes As Integer
        Totalflow = 0.0
        MaxJctNum = MaxJctIndex
        ' Each junction is tested on its own net balance, and only balances with the sign of
        ' Direction are added, as magnitudes. With balances +3, −2 and +1, Direction +1 gives 4
        ' and −1 gives 2. A Direction of 0 gives 0. Junction indices start at 1.
        For i = 1 To MaxJctNum
            ijsum = 0.0
            NumPipes = JctObj(i).NumberOfPipes
            For ii = 1 To NumPipes
                ' A negative signed index adds the pipe flow and a positive one subtracts it, so
                ' each pipe enters the balance with its orientation at this junction.
                ji = JctObj(i).PipeIndexSigned(ii)
                'Get volume or mass flow
                If FlowType = 0 Then
                    ' FlowType 0 divides by pipe density for volume flow. Any other value gives
                    ' mass flow.
                    ijsum = ijsum - Math.Sign(ji) * PipeObj(Math.Abs(ji)).OutputFlowPipe / PipeObj(Math.Abs(ji)).rho
                Else
                    ijsum = ijsum - Math.Sign(ji) * PipeObj(Math.Abs(ji)).OutputFlowPipe
                End If
            Next ii
            ' Reservoir flow (type 19) enters only mass totals, with the sign of Direction rather
            ' than a fixed sign. Volume totals ignore it.
            If JctObj(i).JctType = 19 Then
                'Allow a reservoir as a source or sink
                If FlowType = 1 Then 'mass flow only (HACK to avoid "enthalpy" here)
                    ijsum = ijsum - Math.Sign(Direction) * JctObj(i).FlowJct
                End If
            End If
            'Need to set this to distinguish out-flows from in-flows here
            If Math.Sign(Direction) * ijsum > 0.0 Then Totalflow = Totalflow + Math.Sign(Direction) * ijsum
        Next i
        TotalInFlow = Totalflow
    End Function
    '------------------------------------------------------
    Private Function TotalInFlowEnergy(ByVal Direction As Integer) As Single
        '------------------------------------------------------
        'Calculated the total enthalpy of flow entering into the system (+1)
        '       of leaving the system (-1)
        'Performs a calculation on the junction list because that method is
        'unambiguous.
        'Returns enthalpy (Btu/s) in the direction of the input direction flag
        '   i.e. a +1 input returns the sum of all outflow energy that flow into a
        '   junction
        Dim i As Integer
        Dim ii As Integer
        Dim ijsum As Single
        Dim ji As Integer
        Dim Totalflow As Single
        Dim pu As Integer
        Dim MaxJctNum As Integer
        Dim NumPipes As Integer
        Dim lji As Integer
        Dim Twater As Single
        Dim CpWater As Single
        Dim JctEnth As Single
        Totalflow = 0.0
        MaxJctNum = MaxJctIndex
        JctEnth = 0.0
        For i = 1 To MaxJctNum
            NumPipes = JctObj(i).NumberOfPipes
            For ii = 1 To NumPipes
                ji = JctObj(i).PipeIndexSigned(ii)
                ' Picks the pipe end at this junction, so that end's stagnation temperature is
                ' used.
                lji = FindPipeEndpoint(Math.Abs(ji), i) 'find which end of this pipe is attached to this joint
                Twater = PipeObj(Math.Abs(ji)).OutputTemperatureStag(lji) 'Use stagnation temp. for enthalpy calculation
                ' cp and enthalpy use the pipe's average pressure and the junction's fluid index.
                CpWater = Solver3.CP_Fathom(Twater, PipeObj(Math.Abs(ji)).OutputPipePressureAverage(-1), JctObj(i).FluidIndex)
                'Multiply by flow rate (+ out of pipe)
                JctEnth = JctEnth - Math.Sign(ji) * PipeObj(Math.Abs(ji)).OutputFlowPipe * Enthalpy(CpWater, Twater, PipeObj(Math.Abs(ji)).OutputPipePressureAverage(-1), JctObj(i).FluidIndex)
            Next ii
            ' Unlike TotalInFlow, the reservoir term is always included here. It uses the
            ' junction's own stagnation temperature and the average pressure of its first pipe.
            If JctObj(i).JctType = 19 Then
                'Allow a reservoir as a source or sink
                ji = JctObj(i).PipeIndex(1)
                Twater = JctObj(i).OutputTemperatureStag
                CpWater = Solver3.CP_Fathom(Twater, PipeObj(ji).OutputPipePressureAverage(-1), JctObj(i).FluidIndex)
                JctEnth = JctEnth - Math.Sign(Direction) * JctObj(i).FlowJct * Enthalpy(CpWater, Twater, PipeObj(ji).OutputPipePressureAverage(-1), JctObj(i).FluidIndex)
            End If
            'Need to set this to distinguish out-flows from in-flows here
            If Math.Sign(Direction) * JctEnth > 0.0 Then Totalflow = Totalflow + Math.Sign(Direction) * JctEnth
            ' The per-junction reset keeps each balance separate. Without it, one junction's
            ' balance would carry into the next.
            JctEnth = 0.0
        Next i
        TotalInFlowEnergy = Totalflow
    End Function
#End Region
#Region "Form Messaging - Complete"
    '------------------------------------------------------
    Private Sub TransferCompleteToForm()
        '------------------------------------------------------
        'Called to get run status, buttons for results after complete iterations
        Dim ErrorMsg As String
        With FORMSolutionProgress
            .BTN_ViewOutput.Enabled = True
            .BTN_ViewVisualResults.Enabled = True
            .BTN_ViewGraphs.Enabled = True
            .BTN_Pause.Enabled = False 'Select buttons for use at this stage
            ' Batch mode is checked after the enables, so it overrides them. Pause is disabled in
            ' both modes.
            If BatchMode = True Then
                .BTN_ViewOutput.Enabled = False
                .BTN_ViewVisualResults.Enabled = False
                .BTN_ViewGraphs.Enabled = False
            End If
            ' A status other than 0, 1 or 2 leaves the title and message list untouched, but the
            ' stage is still set to complete.
            Select Case CurrentOptimizationStatus
                Case 0
                    .Text = "Solution Progress - Complete"
                    .LST_Message.Items.Add(" ")
                    ' Any special valve change replaces the status-specific text with the same
                    ' valve notice in all three cases.
                    If NumSpecialValveChange > 0 Then
                        ErrorMsg = "Calculations complete. Check for control/check valve status in General Output"
                        Call Solver3.AddMessageToIterateForm(ErrorMsg)
                    Else
                        ErrorMsg = "Calculations complete."
                        Call Solver3.AddMessageToIterateForm(ErrorMsg)
                    End If
                Case 1
                    .Text = "Solution Progress - Continuous Sizing Complete"
                    .LST_Message.Items.Add(" ")
                    If NumSpecialValveChange > 0 Then
                        ErrorMsg = "Calculations complete. Check for control/check valve status in General Output"
                        Call Solver3.AddMessageToIterateForm(ErrorMsg)
                    Else
                        ErrorMsg = "Continuous sizing calculations complete."
                        Call Solver3.AddMessageToIterateForm(ErrorMsg)
                    End If
                Case 2
                    .Text = "Solution Progress - Discrete Sizing Complete"
                    .LST_Message.Items.Add(" ")
                    If NumSpecialValveChange > 0 Then
                        ErrorMsg = "Calculations complete. Check for control/check valve status in General Output"
                        Call Solver3.AddMessageToIterateForm(ErrorMsg)
                    Else
                        ErrorMsg = "Discrete sizing calculations complete."
                        Call Solver3.AddMessageToIterateForm(ErrorMsg)
                    End If
            End Select
            ' Set after the form updates, whatever the status.
            SolutionStage = SolutionStageEnum.SolutionComplete
        End With
    End Sub
#End Region
#Region "Transfer leg flows back to pipes for output use"
    Friend Sub TransferLegFlowToPipe(ByRef Flag As Integer)
        '------------------------------------------------------
        'Loads the overall system results (a uniform value for a path) onto
        '    the set of individual parallel pipes assigned to each leg of the solution
        'Sets the basic output flow values and NOTHING else
        Const DefaultFlag As Integer = 0 'Set to zero to change all pipe outputs; else leg index
        Dim i As Integer
        Dim k As Integer
        Dim j As Integer
        Dim Pe As Integer
        Dim JunctionIndex As Integer
        Dim END1 As Integer
        Dim PipeDex As Integer
        ' Flag 0 copies every leg from 1 to NumSolverLegObjs; any other value copies that leg
        ' only. With no legs the loop does nothing.
        If Flag = DefaultFlag Then
            k = 1
            j = NumSolverLegObjs
        Else
            k = Flag
            j = Flag
        End If
        '
        'Go through all legs in the table after ALL are solved, for system answer
        '       if Flag is not specified (or is zero)
        'Master control of output is at the pipe level
        For i = k To j
            With SolverLegObj(i)
                For Pe = 1 To .NumPipes
                    ' Every pipe on the leg gets the full leg flow, signed by its orientation in
                    ' the leg, not a share of it.
                    PipeDex = .PipeIndex(Pe)
                    'Total flow on a leg is applied to all pipes on that leg
                    PipeObj(PipeDex).OutputFlowPipe = Math.Sign(.PipeIndexSigned(Pe)) * .FlowLeg
                Next Pe
            End With
        Next i
    End Sub
#End Region
#Region "Wall Temperature Profile"
    '------------------------------------------------------
    Friend Sub CalcWallTemperatureProfile(ByRef Pipe As Integer, ByVal mdot1 As Double, ByRef T1_Fluid As Double, ByRef P1_Fluid As Double, ByRef TAmb As Double, ByRef TempProfile() As Double, ByRef U_Overall As Single, ByRef SumQSumR As Double, ByRef hInternalLocal As Single, ByRef hExternallocal As Single, ByRef Updatehexternal As Boolean)
        '------------------------------------------------------
        'Adapted from Fathom V8.1/Loss_Rev2
        '       If U_Overall = 0 then the profile stays at the fluid temperature
        '       if ucoeff is > 0 then:
        '       call hc_internal to get internal heat transfer coef
        '       call hc_external to get external heat transfer coef
        'Create an iterative loop so that the profile will ramp up properly
        'This IS called on pipes which have ZERO mass flow and in static pipes
        '***NOTE:  in zero flow, the dimensionless numbers are not well defined
        '***NOTE:  mdot1 may be negative and is not used just makes the code occur only
        '           if positive.
        Dim IDI As Single
        Dim IDI2 As Single
        Dim DeltaXni As Single 'Element temperature rise, degF
        Dim dreS As Single
        Dim DR As Single
        Dim Rint As Single
        Dim SumR As Double
        Dim Konst As Single
        Dim Etagk As Single
        Dim kk As Integer
        Dim i As Integer
        Dim MAXK As Integer
        Dim R_(6) As Double
        Dim ErrTest As Single
        Dim Emax As Integer
        Dim KPreviousLoop As Integer
        Dim DeltaXni_OLD As Single
        Dim Hwi As Single 'temperature slope for the inner segments
        Dim Hwi_OLD As Single 'relative change of DeltaXni between iterations
        Dim Hwo As Single 'relative change of the external heat transfer coef between iterations
        Dim Hwo_OLD As Single 'external heat transfer coef of the previous iteration
        Dim Ihold As Integer 'last applied segment
        Dim TWallAvg As Double 'average temperature across a segment
        Dim RSumTotal As Double 'thermal resistance Sum for this pipe
        Dim RSumOmitTrace As Double 'thermal resistance sum without trace segment (trace heating only)
        Dim Ax As Double 'local annular area of the heat segment resistance equation (covered with trace heat)
        Dim TraceHeatFlux As Single 'Btu/hr ft2 (format used for wall temperature and heat flux correlation)
        Dim TrtrHTC As Single 'heat transfer coefficient for trace case
        Dim RiverTemp As Double 'water temperature in rivers (converted to db ambient profile)
        Dim AirTemp As Double 'air temperature (converted to db ambient profile)
        Dim hc_air As Single 'air heat transfer coef
        Dim hc_water As Single 'river water heat transfer coef
        Dim ResistanceCase As String 'NOT USED FOR WATER
        Dim ResistanceCaseDiameter As Single 'NOT USED FOR WATER
        Dim A1 As Double
        Dim A2 As Double
        Dim ThetaS As Double
        Dim theta0 As Double
        Dim Dsurface As Single 'pipe outer radius
        Dim F As Single
        Dim LineCenter As Single
        Dim fluideOD As Single
        Dim MinTime As Single
        Dim BuriedHTC As Single
        Dim Rconvection As Single 'resistance for convection (internal and external)
        Dim kcond As Single 'conductivity for any segment
        Dim Rstart As Single 'intermediate radius starting location
        Dim ResistanceSum() As Double 'Resistance in each segment
        Dim S1 As Double
        Dim S2 As Double
        Dim S3 As Double
        Dim R_Sum_for_Pipe_Resistance As Double 'intermediate value
        Dim RSumHeatFluxCorrelation As Double 'intermediate value for Trace case
        Dim KHeatFluxCorrelation As Single 'intermediate value for trace case
        Dim LocalTAmb As Double 'local ambient temperature
        'Input variable checks
        ErrTest = 0.0001
        ' ErrTest is a relative tolerance applied to both DeltaXni and the external coefficient.
        ' Emax caps the passes.
        Emax = 1000
        ' mdot1 is ByVal, so the absolute value stays local. hc_internal always sees a
        ' non-negative flow.
        mdot1 = Math.Abs(mdot1) 'make sure flow is positive for this estimate
        LocalTAmb = TAmb
        ' P1_Fluid is ByRef, so a zero pressure is replaced for the caller as well.
        If P1_Fluid = 0 Then
            P1_Fluid = PipeObj(Pipe).OutputPipePressureAverage(-1) 'May still be zero at start up of run
        End If
        ' SumQSumR is returned to the caller and stays 0 unless a flux or trace model applies.
        SumQSumR = 0.0
        With PipeObj(Pipe)
            ' HTResistance(6) is read by slot, not through HTResistanceOrder. When its
            ' conductivity source is set and Updatehexternal is true, the pipe's stored
            ' AmbientConvectionCoef is zeroed on the pipe object, so hExternallocal starts at 0.
            If .HTResistance(6).ConductivitySourceType <> 0 Then
                '** tend to get Updatehexternal equal true only on first time pass (when H is NOT yet defined)
                If Updatehexternal = True Then .AmbientConvectionCoef = 0
            End If
            hExternallocal = .AmbientConvectionCoef 'set starting value if not defined
            kk = 0
            ' Seeding these with 1.0 makes the first convergence test fail, so at least one full
            ' pass always runs.
            DeltaXni = 1.0
            Hwi_OLD = 1.0
            Hwo = 1.0
            ' The loop ends once both relative changes fall below ErrTest, or once kk passes Emax.
            ' And binds tighter than Or, so the pass cap alone stops it, and at most 1001 passes
            ' run.
            Do Until Hwi_OLD < ErrTest And Hwo < ErrTest Or kk > Emax
                Hwo_OLD = hExternallocal
                DeltaXni_OLD = DeltaXni
                kk += 1
                SumR = 0.0
                If .HTResistance(1).Applied <> 0 Then
                    'If applied, the pipe internal resistance is always the first applied
                    hInternalLocal = hc_internal(Pipe, mdot1, T1_Fluid, P1_Fluid)
                    '-----------------------------------------
                    'Zero flow gives a zero coefficient
                    If hInternalLocal > 0 Then
                        ' The internal film resistance sets SumR rather than adding to it, because
                        ' it is the first applied term. A non-positive coefficient (zero flow)
                        ' leaves it out.
                        R_(.HTResistanceOrder(1)) = (1 / hInternalLocal) / .HTResistance(.HTResistanceOrder(1)).HTAreaRatio
                        SumR = R_(.HTResistanceOrder(1)) 'store intermediate answers for repeat usage
                    End If
                End If
                Select Case .ResistanceGeometry
                    Case 0
                        'Round Pipe sources
                        'Differential Method for Heat Conduction in Round Pipe Walls
                        IDI = .IDFeet(diaChangeEnum.diaSolverReduced) / 2.0
                        'Include the effects of the pipe wall thickness
                        Dsurface = IDI + .HTResistance(.HTResistanceOrder(2))(diaChangeEnum.diaSolver)
                        ' DR starts at the inner radius and grows by each applied layer's
                        ' thickness in order. All round-pipe resistances are referred to IDI.
                        ' Dsurface adds only the position-2 layer thickness to IDI.
                        DR = IDI
                        For i = 2 To 5 'order to loop through heat resistance physical attributes
                            If .HTResistance(.HTResistanceOrder(i)).Applied <> 0 Then
                                'average of two temperatures adjoining this location
                                TWallAvg = CommonNumbers.Avg_D(TempProfile(i - 1), TempProfile(i))
                                'Find the new reference radius DR (location)
                                Rstart = DR
                                DR = DR + .HTResistance(.HTResistanceOrder(i))(diaChangeEnum.diaSolver)
                                ' A zero or negative thickness adds nothing to SumR and leaves
                                ' that layer's R_ entry as it was.
                                If DR > Rstart Then
                                    ' Conductivity is taken at the mean of the two bounding
                                    ' temperatures from the previous pass, or from the caller's
                                    ' TempProfile on the first pass. This dependence is why the
                                    ' profile is iterated.
                                    kcond = .WallConductivity(.HTResistanceOrder(i), TWallAvg)
                                    ' Cylindrical conduction referred to the inner radius: R =
                                    ' (IDI/k)·ln(DR/Rstart). For IDI 0.5 ft, a layer from 0.5 to
                                    ' 0.55 ft and k 25, R = 0.02 × 0.0953 ≈ 0.0019, before the
                                    ' area ratio and design factor divide it.
                                    If kcond > 0 Then
                                        'Find the heat transfer resistance for this element
                                        'Rstart to DR has a logarithmic interpretation for this resistance
                                        R_(.HTResistanceOrder(i)) = (IDI / kcond) * Math.Log(DR / Rstart) / .HTResistance(.HTResistanceOrder(i)).HTAreaRatio / .DesignFactorHeatTransfer
                                        'Running total for this heat loss calculation
                                        SumR = SumR + R_(.HTResistanceOrder(i)) 'store intermediate answers for repeat usage
                                    End If
                                End If
                            End If
                        Next i
                        'External = Buried pipe:  Soil resistance
                        'Buried Pipe is a special case with an "additional" external resistance
                        If .HTResistance(.HTResistanceOrder(6)).Applied <> 0 Then
                            If .HeatTransferModel = HT.BuriedPipe Then
                                ' F is the burial depth (the soil layer's Thickness in
                                ' PipeSoilDepthUnits) over twice DR. The next line is ln(2F +
                                ' sqrt(4F²−1)) = arccosh(2F), the buried-cylinder shape factor.
                                ' With depth 3 ft and DR 0.5 ft, F = 3 and BuriedHTC = ln(6 +
                                ' 5.916) ≈ 2.478. The depth must be at least DR (F ≥ 0.5),
                                ' otherwise Sqrt of a negative gives NaN.
                                F = Units_Mod.Convert_To_Feet(.PipeSoilDepthUnits) * .HTResistance(.HTResistanceOrder(6)).Thickness / (2.0 * DR)
                                'kcond is included in BuriedHTC
                                BuriedHTC = Math.Log(2 * F + Math.Sqrt(4 * F ^ 2 - 1))
                                ' Soil conductivity comes from the layer's own value with a unit
                                ' conversion, not from WallConductivity, so it does not follow the
                                ' profile temperatures.
                                kcond = Units_Mod.Convert_To_Btu_p_hr_ft_R(.ConductivityUnits) * .HTResistance(.HTResistanceOrder(6)).Conductivity
                                R_(.HTResistanceOrder(6)) = (IDI * BuriedHTC / kcond) / .HTResistance(.HTResistanceOrder(6)).HTAreaRatio / .DesignFactorHeatTransfer
                                SumR = SumR + R_(.HTResistanceOrder(6)) 'store intermediate answers for repeat usage
                                'General external model for "free" convection or other external HTC
                            Else
                                ' When updating, the coefficient is recomputed from LocalTAmb,
                                ' which after the first pass holds the outer-layer temperature
                                ' TempProfile(5). The stored-coefficient path is scaled by the
                                ' design factor instead.
                                If Updatehexternal = True Then
                                    hExternallocal = hc_external(Pipe, LocalTAmb, Updatehexternal)
                                Else
                                    hExternallocal = (.AmbientConvectionCoef * .DesignFactorHeatTransfer)
                                End If
                                If hExternallocal > 0 Then
                                    'U is referenced to the inner (reference) surface area
                                    R_(.HTResistanceOrder(6)) = IDI / DR / hExternallocal / .HTResistance(.HTResistanceOrder(6)).HTAreaRatio
                                    SumR = SumR + R_(.HTResistanceOrder(6)) 'store intermediate answers for repeat usage
                                End If
                            End If
                        End If
                    Case 1
                        'Flat plate
                        For i = 2 To 5
                            If .HTResistance(.HTResistanceOrder(i)).Applied <> 0 Then
                                TWallAvg = CommonNumbers.Avg_D(TempProfile(i - 1), TempProfile(i))
                                kcond = .WallConductivity(.HTResistanceOrder(i), TWallAvg)
                                If kcond > 0 Then
                                    ' Flat plate: R = thickness/k, with no radius scaling.
                                    R_(.HTResistanceOrder(i)) = (.HTResistance(.HTResistanceOrder(i))(diaChangeEnum.diaSolver) / kcond) / .HTResistance(.HTResistanceOrder(i)).HTAreaRatio / .DesignFactorHeatTransfer
                                    SumR = SumR + R_(.HTResistanceOrder(i)) 'store intermediate answers for repeat usage
                                End If
                            End If
                        Next i
                        'EXTERNAL:  Free or forced HTC
                        If .HTResistance(.HTResistanceOrder(6)).Applied <> 0 Then
                            ' The flat plate uses only the stored coefficient; hc_external is
                            ' never called here. A zero coefficient adds no resistance.
                            If .AmbientConvectionCoef > 0 Then
                                hExternallocal = .AmbientConvectionCoef
                                R_(.HTResistanceOrder(6)) = (1 / .AmbientConvectionCoef) / .HTResistance(.HTResistanceOrder(6)).HTAreaRatio / .DesignFactorHeatTransfer
                                SumR = SumR + R_(.HTResistanceOrder(6)) 'store intermediate answers for repeat usage
                            End If
                        End If
                End Select
                'SET TEMPERATURE AT ZERO AND LAST HEAT TRANSFER LOCATIONS AS INITIAL VALUES
                TempProfile(0) = T1_Fluid
                ' Both ends are reset every pass from the fluid temperature and the caller's TAmb,
                ' not LocalTAmb.
                TempProfile(6) = TAmb
                If SumR > 0 Then 'Part 1
                    'Calculate the overall heat transfer coef
                    U_Overall = 1 / SumR
                    If .HeatTransferModel = HT.Convection_HeatFlux And .PipeHeatFluxWithConvection <> 0.0 Then
                        '   This case has both convection and heatflux
                        SumQSumR = .PipeHeatFluxWithConvection / (hExternallocal / .DesignFactorHeatTransfer) / .HTResistance(.HTResistanceOrder(6)).HTAreaRatio
                        ' DeltaXni is the driving temperature difference over the total
                        ' resistance, i.e. the heat flux per unit inner area. Each layer's step is
                        ' DeltaXni·R. With TAmb 40, T1 140 and SumR 0.5, DeltaXni = −200, and a
                        ' layer with R 0.1 drops 20 degrees. SumQSumR shifts the driving
                        ' difference by the imposed flux over the external coefficient.
                        DeltaXni = (TAmb - T1_Fluid + SumQSumR) / SumR
                        Hwi = DeltaXni
                    ElseIf .HeatTransferModel = HT.Convection_HeatTrace Then
                        '       First:  CALCULATE SumQSumR but exclude heat for the trace segment
                        '       Then:  Calculate temperature change using shifted heat flux
                        RSumOmitTrace = 0
                        For i = 3 To 6 'loop for all applied resistances after trace
                            ' Multiplying the area ratio back out sums raw resistances for
                            ' positions 3 to 6, the layers outside the trace position.
                            If .HTResistance(.HTResistanceOrder(i)).Applied <> 0 Then RSumOmitTrace = RSumOmitTrace + (R_(.HTResistanceOrder(i)) * .HTResistance(.HTResistanceOrder(i)).HTAreaRatio)
                        Next i
                        '****Check the trace array flux mode:
                        If .TraceType <> TraceTypeEnum.Flux Then
                            'Trace power per length and number of turns per length
                            A1 = .PowerPerLen * Units_Mod.Convert_To_Btu_p_s_ft(.PowerPerLenUnits) / Units_Mod.Convert_To_hrs("seconds")
                            A2 = .NumTurnsPerLen / Units_Mod.Convert_To_Feet(.NumTurnsPerLenUnits)
                            ' Helical trace flux per unit outer area is power per length times
                            ' sqrt((1/(2π·Dsurface))² + turns²). With no turns it reduces to
                            ' A1/(2π·Dsurface), a straight trace spread over the circumference.
                            ' Dsurface is only set in the round-pipe geometry.
                            TraceHeatFlux = A1 * Math.Sqrt(1.0 / (2.0 * System.Math.PI * Dsurface) ^ 2 + A2 ^ 2)
                        Else
                            TraceHeatFlux = .PipeHeatFluxWithConvection
                        End If
                        ' Dsurface/IDI refers the outer-surface trace flux to the inner reference
                        ' area.
                        SumQSumR = TraceHeatFlux * (Dsurface / IDI) * RSumOmitTrace / .DesignFactorHeatTransfer
                        DeltaXni = ((TAmb - T1_Fluid) + SumQSumR) / SumR
                        ' Hwi is the slope used for positions 3 to 5. Positions 1 and 2 keep
                        ' DeltaXni, so only the layers beyond the trace see the reduced flux.
                        Hwi = DeltaXni - TraceHeatFlux * (Dsurface / IDI) 'reduce the heat flux for the trace segment
                    Else 'Convection without heat flux
                        'calculate the slope for the standard temperature profile shape
                        SumQSumR = 0.0
                        DeltaXni = ((TAmb - T1_Fluid) + SumQSumR) / SumR
                        Hwi = DeltaXni
                    End If
                    'Now, apply the slope to each segment with a t change to get the profile
                    Ihold = 0
                    For i = 1 To 5
                        If .HTResistance(.HTResistanceOrder(i)).Applied <> 0 Then
                            Select Case i
                                Case 1, 2
                                    ' R_ is not cleared between passes. An applied layer whose
                                    ' resistance was skipped this pass (zero conductivity, zero
                                    ' thickness or a zero internal coefficient) still steps the
                                    ' profile by its value from an earlier pass, or by zero if it
                                    ' was never set.
                                    TempProfile(i) = TempProfile(Ihold) + DeltaXni * R_(.HTResistanceOrder(i))
                                Case Else
                                    TempProfile(i) = TempProfile(Ihold) + Hwi * R_(.HTResistanceOrder(i))
                            End Select
                            Ihold = i
                        Else
                            'unapplied resistances in the array receive the value of the preceding resistance run
                            TempProfile(i) = TempProfile(i - 1)
                        End If
                    Next i
                Else
                    '     *** NO RESISTANCE: PROFILE STAYS AT THE FLUID TEMPERATURE
                    U_Overall = 1.0E+10
                    DeltaXni = 0.0
                    For i = 1 To 5
                        If .HTResistance(.HTResistanceOrder(i)).Applied <> 0 Then
                            TempProfile(i) = T1_Fluid
                        Else
                            TempProfile(i) = TempProfile(i - 1)
                        End If
                    Next i
                End If
                ' The outer-layer temperature, not the true ambient, becomes the reference for
                ' hc_external on the next pass. TempProfile(6) is reset to TAmb each pass.
                LocalTAmb = TempProfile(5)
                'Test to see if convergence is complete
                If Not DeltaXni = 0.0 Then
                    ' A zero DeltaXni counts as converged for this term.
                    Hwi_OLD = Math.Abs((DeltaXni - DeltaXni_OLD) / DeltaXni)
                Else
                    Hwi_OLD = 0.0
                End If
                ' When the external coefficient is fixed, hExternallocal repeats its value and
                ' this term is 0 after the first pass.
                If Not hExternallocal = 0 Then
                    Hwo = Math.Abs((hExternallocal - Hwo_OLD) / hExternallocal)
                Else
                    Hwo = 0.0
                End If
            Loop
        End With
        ' The flag is raised only when the pass cap is exceeded. The last computed profile is
        ' still left in TempProfile.
        If kk > Emax Then SolverError = SolverErrorEnum.PIPE_HEAT_FLUX_ERROR
    End Sub
#End Region
End Module
