' Computes the loss coefficient of one pipe at a three-pipe tee junction during the solve. The
' inputs are the junction's three branch flows in FlowPipeTee, whose slots 1 to 3 match
' JctObj(JctIndex).PipeIndex(1 to 3), and a flow Pattern from 1 to 6. TeeAreaChangeLoss handles
' patterns 1 to 4 and passes patterns 5 and 6 to TeeStraightLoss, which has its own formulas for
' all six patterns. In each pattern one pipe is the reference and gets 0. For the others a clamped
' flow ratio and area ratios are formed against the reference, and the coefficient is rescaled to
' the velocity or dynamic pressure of the pipe asked about. Both functions read the shared JctObj,
' PipeObj and UserMinFlowSplit, and may write adjusted flows back into the caller's FlowPipeTee
' array.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module SolveMod
#Region "compute junction loss for the TEE JUN"
    ''' <summary>
    ''' Returns the coefficient for pipe PipeIndex, already scaled to that pipe's own velocity or
    ''' dynamic pressure. Angle is ByVal, so the 180-minus conversion and the 90-degree cap stay
    ''' local to this call. FlowPipeTee is ByRef, so a clamped slot-3 flow is written back to the
    ''' caller. The Single result narrows Double arithmetic, which Option Strict Off allows.
    ''' </summary>
    Private Function TeeAreaChangeLoss(ByRef FlowPipeTee() As Double, ByRef Pattern As Integer, ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal Angle As Single) As Single

        ' ******************************************************************
        '       TeeAreaChangeLoss
        '       Set of Equations to compute the loss coefficient for the run
        '       Dated: 10/14/2014
        ' *******************************************************************
        Dim PipeIndexCombBranch As Integer
        Dim Secndindex As Integer
        Dim Thirdindex As Integer
        Dim EndPointIndex As Integer
        Dim FloatPointNum As Integer
        Dim QInPipeInTee As Single
        Dim Density As Single
        Dim CoefLoss As Single
        Dim Area3 As Single
        Dim AreaRatio12 As Single
        Dim AreaRatio13 As Single
        Dim F1_1 As Single
        Dim DPhi_whenphigr1 As Single
        Dim K_KS_When_P_Grt_1 As Single
        Dim K_KD_When_P_Grt_1 As Single
        Dim FlowRatioFinalToRightBr As Single
        Dim FlowRatioCommonToRightBr As Single
        Dim DensityRatioSideToRightBr As Single
        Dim DynPressureInPipe As Single

        EndPointIndex = (FloatPointNum = 0)

        'The following variable is used to prevent the flows in the main tee
        'from becoming so small that we lose too many significant digits in the
        'calculation.
        Dim FlowRatioLimit As Single
        ' UserMinFlowSplit is used only when it lies between 0 and 0.1 inclusive; a value such as
        ' 0.5 or -1 falls back to 0.001. A limit of 0 switches off the lower clamps below, because
        ' an absolute ratio is never less than 0.
        If UserMinFlowSplit >= 0 And UserMinFlowSplit <= 0.1 Then
            FlowRatioLimit = UserMinFlowSplit
        Else
            FlowRatioLimit = 0.001
        End If

        ' LossType 2 makes every pipe in every pattern return 0, so none of the flow clamping
        ' below runs and FlowPipeTee is left untouched.
        If JctObj(JctIndex).JTeeWye.LossType = 2 Then
            TeeAreaChangeLoss = 0
        Else

            With JctObj(JctIndex)
                ' Slot n of FlowPipeTee belongs to JctObj(JctIndex).PipeIndex(n), so PipeIndex is
                ' compared against these three to pick a formula.
                PipeIndexCombBranch = .PipeIndex(1)
                Secndindex = .PipeIndex(2)
                Thirdindex = .PipeIndex(3)
            End With

            ' A Pattern outside 1 to 6 matches no case, and the function returns its default value
            ' of 0.
            Select Case Pattern
                Case 1 'If the pattern is combining tee branch, calculate the velocity in a right branch
                    'This is flow out pattern 1
                    If PipeIndex = PipeIndexCombBranch Then
                        ' In pattern 1, pipe 1 is the reference branch, so its own coefficient is
                        ' 0 and the other two pipes are expressed against its velocity.
                        TeeAreaChangeLoss = 0
                    Else

                        'Find the angle (convert to the geometric angle from 180 coord system).
                        Angle = 180 - Angle
                        ' After the 180-minus conversion the angle is capped at 90, so the cosine
                        ' terms stay non-negative. For example, an input of 135 becomes 45, and an
                        ' input of 30 becomes 150, which is capped to 90.
                        If Angle > 90 Then Angle = 90
                        ' Converts the geometric angle from degrees to radians for Cos.
                        Dim AngleRad As Single = Angle * 0.01745329277777778

                        '1st find kc from tee loss tables from graph test data
                        '2nd find kb from resistane equation 10.49 page 330 White.
                        Dim FinalBranchIndex As Integer = PipeIndexCombBranch
                        ' Dividing a flow by area times density gives a velocity. This reference
                        ' velocity is taken before any clamping of FlowPipeTee(3) below.
                        Dim VelInFinalBranch As Single = FlowPipeTee(1) / (PipeObj(FinalBranchIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(FinalBranchIndex).rho)
                        DensityRatioSideToRightBr = PipeObj(FinalBranchIndex).rho / PipeObj(Thirdindex).rho
                        ' Multiplying the flow ratio by the density ratio rho1/rho3 compares the
                        ' two flows on a volume basis. Example: F3 = 2, F1 = 8 and equal densities
                        ' give 0.25.
                        FlowRatioFinalToRightBr = Abs(FlowPipeTee(3) / FlowPipeTee(1) * DensityRatioSideToRightBr)
                        FlowRatioCommonToRightBr = Abs(FlowPipeTee(2) / FlowPipeTee(1) * PipeObj(FinalBranchIndex).rho / PipeObj(Secndindex).rho)

                        If FlowRatioFinalToRightBr < FlowRatioLimit Then
                            FlowRatioFinalToRightBr = FlowRatioLimit
                            ' Rewrites slot 3 so that its ratio to slot 1 is exactly the limit.
                            ' Example: with a limit of 0.001, F1 = 10, density ratio 1 and F3 =
                            ' 0.0001, F3 becomes 0.01. An F3 of exactly 0 stays 0, because Sign(0)
                            ' is 0, even though the ratio is raised to the limit.
                            FlowPipeTee(3) = Sign(FlowPipeTee(3)) * FlowRatioFinalToRightBr * Abs(FlowPipeTee(1) / DensityRatioSideToRightBr)
                        End If

                        ' Caps the ratio at 1. A zero FlowPipeTee(1) gives an infinite Double
                        ' ratio, and this cap turns it into 1.
                        If FlowRatioFinalToRightBr > 1 Then FlowRatioFinalToRightBr = 1

                        'find the area ratio of the TEE junction
                        If PipeIndex = Thirdindex Then
                            ' Area3 is the pipe-3 area over the reference area. Worked case for
                            ' the formula below: with a ratio of 0.5 and Area3 = 0.5, the term
                            ' ratio/Area3 is 1, so at 90 degrees CoefLoss is 2 - ksPrimeValue.
                            Area3 = PipeObj(Thirdindex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(FinalBranchIndex).Area(diaChangeEnum.diaSolverReduced)
                            Dim ks As Double = 1
                            Dim ksStraight As Single = 1
                            Dim ksPrimeValue As Single = TeeWye_Mod.KsPrime(Angle)
                            CoefLoss = ks + (ksStraight - ksPrimeValue) * (FlowRatioFinalToRightBr / Area3) ^ 2 - 2 * (FlowRatioFinalToRightBr / Area3) * Cos(AngleRad)

                            Density = PipeObj(PipeIndex).rho
                            QInPipeInTee = FlowPipeTee(3) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * Density)

                        ElseIf PipeIndex = Secndindex Then
                            AreaRatio12 = PipeObj(Secndindex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(FinalBranchIndex).Area(diaChangeEnum.diaSolverReduced)
                            CoefLoss = K_DivergingAreaChange(FlowRatioCommonToRightBr, AreaRatio12, Angle)
                            Density = PipeObj(PipeIndex).rho
                            QInPipeInTee = FlowPipeTee(2) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * Density)
                        End If
                        ' The coefficient is referenced to pipe 1's velocity, so it is multiplied
                        ' by the squared ratio of that velocity to this pipe's velocity. Example:
                        ' CoefLoss 0.5, reference velocity 2 and pipe velocity 1 give 2. A
                        ' PipeIndex that matches neither branch leaves both locals at 0, which
                        ' takes the zero path.
                        If Abs(QInPipeInTee) > 0.0000000001 Then
                            TeeAreaChangeLoss = CoefLoss * (VelInFinalBranch / QInPipeInTee) ^ 2
                        Else
                            TeeAreaChangeLoss = 0
                        End If
                    End If
                ' In pattern 2, pipe 2 is the side pipe whose dynamic pressure is the reference,
                ' and its own coefficient is 0.
                Case 2 'This is flow out pattern 2
                    If PipeIndex = Secndindex Then
                        TeeAreaChangeLoss = 0
                    Else
                        Dim SidePipe As Integer = Secndindex
                        DensityRatioSideToRightBr = PipeObj(SidePipe).rho / PipeObj(Thirdindex).rho
                        ' This is the same volume-basis ratio as in pattern 1, but measured
                        ' against slot 2 with density ratio rho2/rho3. The clamp and the cap that
                        ' follow work as in pattern 1.
                        FlowRatioFinalToRightBr = Abs(FlowPipeTee(3) / FlowPipeTee(2) * DensityRatioSideToRightBr)
                        If FlowRatioFinalToRightBr < FlowRatioLimit Then
                            FlowRatioFinalToRightBr = FlowRatioLimit
                            FlowPipeTee(3) = Sign(FlowPipeTee(3)) * FlowRatioFinalToRightBr * Abs(FlowPipeTee(2) / DensityRatioSideToRightBr)
                        End If
                        If FlowRatioFinalToRightBr > 1 Then FlowRatioFinalToRightBr = 1

                        ' Both area ratios are taken relative to the side pipe: Area3 is pipe 3
                        ' over pipe 2, and AreaRatio12 is pipe 1 over pipe 2.
                        Area3 = PipeObj(Thirdindex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(SidePipe).Area(diaChangeEnum.diaSolverReduced)
                        AreaRatio12 = PipeObj(PipeIndexCombBranch).Area(diaChangeEnum.diaSolverReduced) / PipeObj(SidePipe).Area(diaChangeEnum.diaSolverReduced)

                        ' Pattern 2 uses the incoming angle directly, with no 180-minus
                        ' conversion, and only caps it at 90.
                        If Angle > 90 Then Angle = 90

                        Dim AngleRad As Single = Angle * 0.01745329277777778

                        ' The dynamic pressure of the side pipe, computed from its own flow,
                        ' becomes the numerator for rescaling each coefficient to the target pipe.
                        DynPressureInPipe = DynPressureInPipe_Fathom(FlowPipeTee(2), SidePipe)                   '(#include Pbackcalc.h incase this functions does not work)
                        '*******************
                        ' ******calculate K****** 
                        'Convergence pattern will be jumping between a less than and Greater than Workbookpage Hughesbook 200
                        'Second eq idelchik was chosen because of worksheet but if there is a problem with jumping then follow old book
                        If PipeIndex = PipeIndexCombBranch Then

                            ' Worked case: with a ratio of 0.5, AreaRatio12 = 1, Area3 = 1 and
                            ' Angle = 90, the terms give 1 + 0.25 - 0.5 - 0, so K is 0.75 plus the
                            ' KsDPrime value.
                            K_KD_When_P_Grt_1 = 1 + (((1 - FlowRatioFinalToRightBr) / AreaRatio12) ^ 2) - (2 / AreaRatio12) * ((1 - FlowRatioFinalToRightBr) ^ 2) - 2 * (Math.Cos(AngleRad)) * ((FlowRatioFinalToRightBr) ^ 2) / Area3 + KsDPrime(Area3, Angle)

                            If FlowPipeTee(1) <> 0 Then
                                ' Converts a K based on the side pipe's dynamic pressure into one
                                ' based on pipe 1's dynamic pressure. A zero flow in pipe 1 skips
                                ' the division and returns 0.
                                DPhi_whenphigr1 = (K_KD_When_P_Grt_1 * DynPressureInPipe) / DynPressureInPipe_Fathom(FlowPipeTee(1), PipeIndexCombBranch)
                            Else
                                DPhi_whenphigr1 = 0
                            End If
                            TeeAreaChangeLoss = DPhi_whenphigr1

                        ElseIf PipeIndex = Thirdindex Then
                            ' The (1 - ratio)^2 term here is divided by AreaRatio12 (pipe 1 over
                            ' pipe 2), the same as in the pipe-1 formula. Only the squared term
                            ' and the Kss addend differ.
                            K_KS_When_P_Grt_1 = 1 + (FlowRatioFinalToRightBr / Area3) ^ 2 - (2 / AreaRatio12) * (1 - FlowRatioFinalToRightBr) ^ 2 - 2 * (Math.Cos(AngleRad)) * FlowRatioFinalToRightBr ^ 2 / Area3 + Kss(Area3, Angle)

                            If FlowPipeTee(3) <> 0 Then
                                ' As for pipe 1, the ratio of side-pipe to pipe-3 dynamic pressure
                                ' rescales K, and a zero pipe-3 flow returns 0.
                                F1_1 = K_KS_When_P_Grt_1 * DynPressureInPipe / DynPressureInPipe_Fathom(FlowPipeTee(3), Thirdindex)
                            Else
                                F1_1 = 0
                            End If
                            TeeAreaChangeLoss = F1_1
                        End If
                    End If

                ' Pattern 3 mirrors pattern 1 with pipe 2 as the reference. Here pipe 1 takes the
                ' diverging-area formula, and the angle is not converted from 180 before the cap.
                Case 3

                    'If the pattern is combining tee branch, calculate the velocity in a right branch
                    If PipeIndex = Secndindex Then
                        TeeAreaChangeLoss = 0
                    Else
                        'Find the angle (convert to the geometric angle from 180 coord system).
                        If Angle > 90 Then Angle = 90
                        Dim AngleRad As Single = Angle * 0.01745329277777778

                        '1st find kc from tee loss tables from graph test data
                        '2nd find kb from resistane equation 10.49 page 330 White.
                        Dim FinalBranchIndex As Integer = Secndindex
                        ' This is the reference velocity of pipe 2, taken before slot 3 can be
                        ' clamped.
                        Dim VelInFinalBranch As Single = FlowPipeTee(2) / (PipeObj(FinalBranchIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(FinalBranchIndex).rho)
                        Dim DensityRatioRightToSideBr As Single = PipeObj(Secndindex).rho / PipeObj(Thirdindex).rho
                        FlowRatioFinalToRightBr = Abs(FlowPipeTee(3) / FlowPipeTee(2) * DensityRatioRightToSideBr)
                        ' The pipe-1 ratio uses the density ratio rho2/rho1 and is not clamped,
                        ' unlike the pipe-3 ratio.
                        FlowRatioCommonToRightBr = Abs(FlowPipeTee(1) / FlowPipeTee(2) * PipeObj(Secndindex).rho / PipeObj(PipeIndexCombBranch).rho)

                        If FlowRatioFinalToRightBr < FlowRatioLimit Then
                            FlowRatioFinalToRightBr = FlowRatioLimit
                            ' Rewrites slot 3 so that its ratio to slot 2 equals the limit. The
                            ' arithmetic matches the pattern 1 example.
                            FlowPipeTee(3) = Sign(FlowPipeTee(3)) * FlowRatioFinalToRightBr * Abs(FlowPipeTee(2) / DensityRatioRightToSideBr)
                        End If
                        If FlowRatioFinalToRightBr > 1 Then FlowRatioFinalToRightBr = 1

                        'find the area ratio of the TEE junction
                        If PipeIndex = Thirdindex Then
                            Area3 = PipeObj(Thirdindex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(FinalBranchIndex).Area(diaChangeEnum.diaSolverReduced)
                            Dim ks As Double = 1
                            Dim ksStraight As Single = 1
                            Dim ksPrimeValue As Single = TeeWye_Mod.KsPrime(Angle)
                            ' This is the same pipe-3 expression as in pattern 1, with Area3 now
                            ' taken relative to pipe 2.
                            CoefLoss = ks + (ksStraight - ksPrimeValue) * (FlowRatioFinalToRightBr / Area3) ^ 2 - 2 * (FlowRatioFinalToRightBr / Area3) * Cos(AngleRad)

                            Density = PipeObj(PipeIndex).rho
                            QInPipeInTee = FlowPipeTee(3) / (PipeObj(Thirdindex).Area(diaChangeEnum.diaSolverReduced) * Density)

                        ElseIf PipeIndex = PipeIndexCombBranch Then
                            AreaRatio12 = PipeObj(PipeIndexCombBranch).Area(diaChangeEnum.diaSolverReduced) / PipeObj(FinalBranchIndex).Area(diaChangeEnum.diaSolverReduced)
                            ' AreaRatio12 here is pipe 1 over pipe 2, the reverse of the pattern 1
                            ' ratio.
                            CoefLoss = K_DivergingAreaChange(FlowRatioCommonToRightBr, AreaRatio12, Angle)
                            Density = PipeObj(PipeIndex).rho
                            QInPipeInTee = FlowPipeTee(1) / (PipeObj(PipeIndexCombBranch).Area(diaChangeEnum.diaSolverReduced) * Density)
                        End If

                        If Abs(QInPipeInTee) > 0.0000000001 Then
                            ' Rescales from pipe 2's velocity to the target pipe's velocity by the
                            ' squared ratio. A velocity at or below 1E-10 in size returns 0.
                            TeeAreaChangeLoss = CoefLoss * (VelInFinalBranch / QInPipeInTee) ^ 2
                        Else
                            TeeAreaChangeLoss = 0
                        End If

                    End If
                ' Pattern 4 mirrors pattern 2 with pipe 1 as the side pipe, whose coefficient is
                ' 0. Pipe 2 takes the diverging formula and pipe 3 the branch formula.
                Case 4
                    If PipeIndex = PipeIndexCombBranch Then
                        TeeAreaChangeLoss = 0
                    Else
                        Dim SidePipe As Integer = PipeIndexCombBranch
                        DensityRatioSideToRightBr = PipeObj(SidePipe).rho / PipeObj(Thirdindex).rho
                        FlowRatioFinalToRightBr = Abs(FlowPipeTee(3) / FlowPipeTee(1) * DensityRatioSideToRightBr)
                        ' In this pattern the cap at 1 runs before the lower clamp.
                        If FlowRatioFinalToRightBr > 1 Then FlowRatioFinalToRightBr = 1

                        If FlowRatioFinalToRightBr < FlowRatioLimit Then
                            FlowRatioFinalToRightBr = FlowRatioLimit
                            ' The slot-3 rewrite is measured against slot 1 and the ratio
                            ' rho1/rho3, and it leaves a zero flow at 0.
                            FlowPipeTee(3) = Sign(FlowPipeTee(3)) * FlowRatioFinalToRightBr * Abs(FlowPipeTee(1) / DensityRatioSideToRightBr)
                        End If

                        Area3 = PipeObj(Thirdindex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(SidePipe).Area(diaChangeEnum.diaSolverReduced)
                        ' AreaRatio13 is pipe 2's area over the side pipe's area. It takes the
                        ' place of AreaRatio12 in the pattern 2 formulas.
                        AreaRatio13 = PipeObj(Secndindex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(SidePipe).Area(diaChangeEnum.diaSolverReduced)

                        ' Unlike pattern 2, this pattern converts the angle from 180 before
                        ' capping it at 90.
                        Angle = 180 - Angle
                        If Angle > 90 Then Angle = 90
                        Dim AngleRad As Single = Angle * 0.01745329277777778

                        ' The side pipe's dynamic pressure is based on slot 1, because pipe 1 is
                        ' the side pipe in this pattern.
                        DynPressureInPipe = DynPressureInPipe_Fathom(FlowPipeTee(1), SidePipe)                         '(#include Pbackcalc.h incase this functions does not work)
                        '*******************
                        ' ******calculate K****** 
                        'Convergence pattern will be jumping between a less than and Greater than Workbookpage Hughesbook 200
                        'Second eq idelchik was chosen because of worksheet but if there is a problem with jumping then follow old book
                        If PipeIndex = Secndindex Then

                            ' Worked case: with a ratio of 0.25, AreaRatio13 = 1, Area3 = 1 and
                            ' Angle = 90, the terms give 1 + 0.5625 - 1.125 - 0, so K is 0.4375
                            ' plus the KsDPrime value.
                            K_KD_When_P_Grt_1 = 1 + ((1 - FlowRatioFinalToRightBr) / AreaRatio13) ^ 2 - 2 / AreaRatio13 * (1 - FlowRatioFinalToRightBr) ^ 2 - 2 * Cos(AngleRad) * FlowRatioFinalToRightBr ^ 2 / Area3 + KsDPrime(Area3, Angle)

                            If FlowPipeTee(2) <> 0 Then
                                DPhi_whenphigr1 = K_KD_When_P_Grt_1 * DynPressureInPipe / DynPressureInPipe_Fathom(FlowPipeTee(2), Secndindex)
                            Else
                                DPhi_whenphigr1 = 0
                            End If
                            TeeAreaChangeLoss = DPhi_whenphigr1

                        ElseIf PipeIndex = Thirdindex Then
                            ' The pipe-3 formula matches pattern 2 with AreaRatio13 in place of
                            ' AreaRatio12.
                            K_KS_When_P_Grt_1 = 1 + (FlowRatioFinalToRightBr / Area3) ^ 2 - 2 / AreaRatio13 * (1 - FlowRatioFinalToRightBr) ^ 2 - 2 * Cos(AngleRad) * FlowRatioFinalToRightBr ^ 2 / Area3 + Kss(Area3, Angle)

                            If FlowPipeTee(3) <> 0 Then
                                F1_1 = K_KS_When_P_Grt_1 * DynPressureInPipe / DynPressureInPipe_Fathom(FlowPipeTee(3), Thirdindex)
                            Else
                                F1_1 = 0
                            End If
                            TeeAreaChangeLoss = F1_1
                        End If
                    End If

                Case 5
                    ' Patterns 5 and 6 have no area-change form here, so both reuse
                    ' TeeStraightLoss with the same arguments. Any FlowPipeTee rewrite made there
                    ' reaches the caller through the shared ByRef array.
                    TeeAreaChangeLoss = TeeStraightLoss(FlowPipeTee, Pattern, JctIndex, PipeIndex, Angle)

                Case 6
                    TeeAreaChangeLoss = TeeStraightLoss(FlowPipeTee, Pattern, JctIndex, PipeIndex, Angle)

            End Select
        End If

    End Function

    ''' <summary>
    ''' Uses the same pattern layout, LossType test and flow clamping as TeeAreaChangeLoss, but with
    ''' straight-tee formulas. It also gives results for patterns 5 and 6, where pipe 3 is the
    ''' reference. FlowPipeTee is ByRef and may have slot 1, 2 or 3 rewritten.
    ''' </summary>
    Private Function TeeStraightLoss(ByRef FlowPipeTee() As Double, ByRef Pattern As Integer, ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal Angle As Single) As Single
        ' ******************************************************************
        '       TeeStraightLoss
        '       Set of Equations to compute the loss coefficient for the run
        '       Dated: 10/06/2014
        ' *******************************************************************
        Dim PipeIndexCombBranch As Integer
        Dim Secndindex As Integer
        Dim Thirdindex As Integer
        Dim EndPointIndex As Integer
        Dim FloatPointNum As Integer
        Dim QInPipeInTee As Single
        Dim Density As Single
        Dim VelocityInPipe1 As Single
        Dim CoefLoss As Single
        Dim Area3 As Single
        Dim F1_1 As Single
        Dim DPhi_whenphigr1 As Single
        Dim K_KS_When_P_Grt_1 As Single
        Dim K_KD_When_P_Grt_1 As Single
        Dim K_At60Deg As Single
        Dim K_At90Deg As Single
        Dim FlowRatioFinalToRightBr As Single
        Dim FlowRatioCommonToRightBr As Single
        Dim DensityRatioSideToRightBr As Single
        Dim DynPressureInPipe As Single

        EndPointIndex = (FloatPointNum = 0)

        'The following variable is used to prevent the flows in the main tee
        'from becoming so small that we lose too many significant digits in the
        'calculation.
        Dim FlowRatioLimit As Single
        ' Same limit rule as the other function: only values from 0 to 0.1 are used, and anything
        ' else becomes 0.001.
        If UserMinFlowSplit >= 0 And UserMinFlowSplit <= 0.1 Then
            FlowRatioLimit = UserMinFlowSplit
        Else
            FlowRatioLimit = 0.001
        End If

        If JctObj(JctIndex).JTeeWye.LossType = 2 Then
            TeeStraightLoss = 0
        Else

            With JctObj(JctIndex)
                PipeIndexCombBranch = .PipeIndex(1)
                Secndindex = .PipeIndex(2)
                Thirdindex = .PipeIndex(3)
            End With

            Select Case Pattern
                Case 1 'If the pattern is combining tee branch, calculate the velocity in a right branch
                    'This is flow out pattern 1
                    If PipeIndex = PipeIndexCombBranch Then
                        ' Pipe 1 is the reference in pattern 1 and returns 0.
                        TeeStraightLoss = 0
                    Else

                        'Find the angle (convert to the geometric angle from 180 coord system).
                        Angle = 180 - Angle
                        If Angle > 90 Then Angle = 90
                        Dim AngleRad As Single = Angle * 0.01745329277777778

                        '1st find kc from tee loss tables from graph test data
                        '2nd find kb from resistane equation 10.49 page 330 White.
                        Dim FinalBranchIndex As Integer = PipeIndexCombBranch
                        Dim VelInFinalBranch As Single = FlowPipeTee(1) / (PipeObj(FinalBranchIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(FinalBranchIndex).rho)
                        DensityRatioSideToRightBr = PipeObj(FinalBranchIndex).rho / PipeObj(Thirdindex).rho
                        ' This volume-basis ratio is shared by both remaining pipes. No
                        ' common-to-right ratio is formed in this function's pattern 1.
                        FlowRatioFinalToRightBr = Abs(FlowPipeTee(3) / FlowPipeTee(1) * DensityRatioSideToRightBr)

                        If FlowRatioFinalToRightBr < FlowRatioLimit Then
                            FlowRatioFinalToRightBr = FlowRatioLimit
                            ' Brings slot 3 up to the limit ratio against slot 1. For example, F1
                            ' = 10, a limit of 0.001 and density ratio 1 give 0.01. A zero F3
                            ' stays 0.
                            FlowPipeTee(3) = Sign(FlowPipeTee(3)) * FlowRatioFinalToRightBr * Abs(FlowPipeTee(1) / DensityRatioSideToRightBr)
                        End If
                        If FlowRatioFinalToRightBr > 1 Then FlowRatioFinalToRightBr = 1

                        'find the area ratio of the TEE junction
                        Area3 = PipeObj(Thirdindex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(FinalBranchIndex).Area(diaChangeEnum.diaSolverReduced)

                        If PipeIndex = Thirdindex Then
                            QInPipeInTee = FlowPipeTee(3) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho)
                            ' Worked case: with a ratio of 0.5, Area3 = 1 and Angle = 90, the
                            ' bracket is 1 + 0.25 - 0, so CoefLoss is 1.25 times the APrime value.
                            CoefLoss = APrime(FlowRatioFinalToRightBr, Area3, Angle) * (1 + (FlowRatioFinalToRightBr / Area3) ^ 2 - 2 * (FlowRatioFinalToRightBr / Area3) * Cos(AngleRad))

                        ElseIf PipeIndex = Secndindex Then
                            QInPipeInTee = FlowPipeTee(2) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho)
                            ' The straight-run pipe uses TAU times the squared ratio. A ratio of
                            ' 0.5 gives 0.25 times the TAU value.
                            CoefLoss = TAU(FlowRatioFinalToRightBr, Area3) * FlowRatioFinalToRightBr ^ 2
                        End If

                        ' Rescales from the reference velocity to this pipe's velocity. A
                        ' PipeIndex on neither branch leaves both locals at 0 and returns 0.
                        If Abs(QInPipeInTee) > 0.0000000001 Then
                            TeeStraightLoss = CoefLoss * (VelInFinalBranch / QInPipeInTee) ^ 2
                        Else
                            TeeStraightLoss = 0
                        End If
                    End If
                Case 2 'This is flow out pattern 2
                    If PipeIndex = Secndindex Then
                        TeeStraightLoss = 0
                    Else

                        Dim SidePipe As Integer = Secndindex
                        DensityRatioSideToRightBr = PipeObj(SidePipe).rho / PipeObj(Thirdindex).rho
                        ' Pattern 2 measures the ratio against side pipe 2 with density ratio
                        ' rho2/rho3. It clamps it to the limit as in pattern 1 and caps it at 1.
                        FlowRatioFinalToRightBr = Abs(FlowPipeTee(3) / FlowPipeTee(2) * DensityRatioSideToRightBr)
                        If FlowRatioFinalToRightBr < FlowRatioLimit Then
                            FlowRatioFinalToRightBr = FlowRatioLimit
                            FlowPipeTee(3) = Sign(FlowPipeTee(3)) * FlowRatioFinalToRightBr * Abs(FlowPipeTee(2) / DensityRatioSideToRightBr)
                        End If
                        If FlowRatioFinalToRightBr > 1 Then FlowRatioFinalToRightBr = 1

                        Area3 = PipeObj(Thirdindex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(SidePipe).Area(diaChangeEnum.diaSolverReduced)

                        If Angle > 90 Then Angle = 90

                        Dim AngleRad As Single = Angle * 0.01745329277777778

                        ' This side-pipe dynamic pressure is the common numerator for the
                        ' rescaling of both pipe 1 and pipe 3.
                        DynPressureInPipe = DynPressureInPipe_Fathom(FlowPipeTee(2), SidePipe)                   '(#include Pbackcalc.h incase this functions does not work)
                        '*******************
                        ' ******calculate K****** 
                        'Convergence pattern will be jumping between a less than and Greater than Workbookpage Hughesbook 200
                        'Second eq idelchik was chosen because of worksheet but if there is a problem with jumping then follow old book
                        If PipeIndex = PipeIndexCombBranch Then
                            ' The pipe-1 coefficient is piecewise in the angle. At or below 60
                            ' degrees it uses a cosine formula, at exactly 90 it uses a ratio-only
                            ' formula, and between the two it blends a value computed at 60 with
                            ' the 90-degree value.
                            If Angle <= 60 Then
                                K_KD_When_P_Grt_1 = 1 - (1 - FlowRatioFinalToRightBr) ^ 2 - 2 * Cos(AngleRad) * FlowRatioFinalToRightBr ^ 2 / Area3
                            ElseIf Angle < 90 Then
                                ' The constant is 60 degrees in radians, so this is the cosine
                                ' formula evaluated at 60. Example: a ratio of 0.5 with Area3 = 1
                                ' gives 1 - 0.25 - 0.25 = 0.5.
                                K_At60Deg = 1 - (1 - FlowRatioFinalToRightBr) ^ 2 - 2 * Cos(1.0471975666666666) * FlowRatioFinalToRightBr ^ 2 / Area3
                                ' With a ratio of 0.5 this is 0.775 - 0.25 = 0.525.
                                K_At90Deg = 1.55 * FlowRatioFinalToRightBr - FlowRatioFinalToRightBr ^ 2
                                ' Interpolate_Y receives the actual angle, the 60 and 90 end
                                ' points, and the two end values computed just above.
                                K_KD_When_P_Grt_1 = CommonNumbers.Interpolate_Y(Angle, 60, 90, K_At60Deg, K_At90Deg)
                            Else
                                ' Because the angle is already capped at 90, only an angle of
                                ' exactly 90 reaches this branch.
                                K_KD_When_P_Grt_1 = 1.55 * FlowRatioFinalToRightBr - FlowRatioFinalToRightBr ^ 2
                            End If

                            If FlowPipeTee(1) <> 0 Then
                                DPhi_whenphigr1 = (K_KD_When_P_Grt_1 * DynPressureInPipe) / DynPressureInPipe_Fathom(FlowPipeTee(1), PipeIndexCombBranch)
                            Else
                                DPhi_whenphigr1 = 0
                            End If

                            TeeStraightLoss = DPhi_whenphigr1 'the K value we need to write out
                        ElseIf PipeIndex = Thirdindex Then
                            ' The (1 - ratio)^2 term has a fixed factor of 2 here, not the
                            ' area-ratio factor used in the area-change version.
                            K_KS_When_P_Grt_1 = TeeWye_Mod.A_Tee(FlowRatioFinalToRightBr, Area3) * (1 + (FlowRatioFinalToRightBr / Area3) ^ 2 - 2 * (1 - FlowRatioFinalToRightBr) ^ 2 - 2 * Cos(AngleRad) * FlowRatioFinalToRightBr ^ 2 / Area3)

                            If FlowPipeTee(3) <> 0 Then
                                ' Rescales K from the side pipe's dynamic pressure to pipe 3's
                                ' dynamic pressure. A zero pipe-3 flow gives 0.
                                F1_1 = K_KS_When_P_Grt_1 * DynPressureInPipe / DynPressureInPipe_Fathom(FlowPipeTee(3), Thirdindex)
                            Else
                                F1_1 = 0
                            End If
                            TeeStraightLoss = F1_1
                        End If
                    End If

                Case 3
                    'If the pattern is combining tee branch, calculate the velocity in a right branch
                    If PipeIndex = Secndindex Then
                        TeeStraightLoss = 0
                    Else
                        'Find the angle (convert to the geometric angle from 180 coord system).
                        If Angle > 90 Then Angle = 90
                        Dim AngleRad As Single = Angle * 0.01745329277777778

                        '1st find kc from tee loss tables from graph test data
                        '2nd find kb from resistane equation 10.49 page 330 White.
                        Dim FinalBranchIndex As Integer = Secndindex
                        Dim VelInFinalBranch As Single = FlowPipeTee(2) / (PipeObj(FinalBranchIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(FinalBranchIndex).rho)
                        Dim DensityRatioRightToSideBr As Single = PipeObj(Secndindex).rho / PipeObj(Thirdindex).rho
                        ' The ratio is measured against reference pipe 2 with density ratio
                        ' rho2/rho3, then clamped and capped as above.
                        FlowRatioFinalToRightBr = Abs(FlowPipeTee(3) / FlowPipeTee(2) * DensityRatioRightToSideBr)

                        If FlowRatioFinalToRightBr < FlowRatioLimit Then
                            FlowRatioFinalToRightBr = FlowRatioLimit
                            FlowPipeTee(3) = Sign(FlowPipeTee(3)) * FlowRatioFinalToRightBr * Abs(FlowPipeTee(2) / DensityRatioRightToSideBr)
                        End If
                        If FlowRatioFinalToRightBr > 1 Then FlowRatioFinalToRightBr = 1

                        'find the area ratio of the TEE junction
                        Area3 = PipeObj(Thirdindex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(FinalBranchIndex).Area(diaChangeEnum.diaSolverReduced)
                        If PipeIndex = Thirdindex Then
                            QInPipeInTee = FlowPipeTee(3) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho)
                            ' Pipe 3 uses the same APrime expression as pattern 1, with Area3
                            ' relative to pipe 2.
                            CoefLoss = APrime(FlowRatioFinalToRightBr, Area3, Angle) * (1 + (FlowRatioFinalToRightBr / Area3) ^ 2 - 2 * (FlowRatioFinalToRightBr / Area3) * Cos(AngleRad))

                        ElseIf PipeIndex = PipeIndexCombBranch Then
                            QInPipeInTee = FlowPipeTee(1) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho)
                            ' Pipe 1 is the straight run in this pattern and takes the TAU term.
                            CoefLoss = TAU(FlowRatioFinalToRightBr, Area3) * FlowRatioFinalToRightBr ^ 2
                        End If

                        If Abs(QInPipeInTee) > 0.0000000001 Then
                            ' Rescales from pipe 2's velocity to the target pipe's velocity. A
                            ' near-zero target velocity returns 0.
                            TeeStraightLoss = CoefLoss * (VelInFinalBranch / QInPipeInTee) ^ 2
                        Else
                            TeeStraightLoss = 0
                        End If

                    End If
                Case 4
                    If PipeIndex = PipeIndexCombBranch Then
                        TeeStraightLoss = 0
                    Else
                        ' Pattern 4 uses pipe 1 as the side pipe, with a coefficient of 0. The
                        ' ratio is measured against slot 1 with density ratio rho1/rho3.
                        Dim SidePipe As Integer = PipeIndexCombBranch
                        DensityRatioSideToRightBr = PipeObj(SidePipe).rho / PipeObj(Thirdindex).rho
                        FlowRatioFinalToRightBr = Abs(FlowPipeTee(3) / FlowPipeTee(1) * DensityRatioSideToRightBr)

                        If FlowRatioFinalToRightBr < FlowRatioLimit Then
                            FlowRatioFinalToRightBr = FlowRatioLimit
                            FlowPipeTee(3) = Sign(FlowPipeTee(3)) * FlowRatioFinalToRightBr * Abs(FlowPipeTee(1) / DensityRatioSideToRightBr)
                        End If
                        If FlowRatioFinalToRightBr > 1 Then FlowRatioFinalToRightBr = 1

                        Area3 = PipeObj(Thirdindex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(SidePipe).Area(diaChangeEnum.diaSolverReduced)

                        ' The angle is converted from 180 and capped before the pipe-3 and pipe-2
                        ' coefficients are formed.
                        Angle = 180 - Angle
                        If Angle > 90 Then Angle = 90
                        Dim AngleRad As Single = Angle * 0.01745329277777778

                        ' Both coefficients are computed before the pipe is checked, so each call
                        ' to this case evaluates both, whichever pipe is requested.
                        K_KS_When_P_Grt_1 = TeeWye_Mod.A_Tee(FlowRatioFinalToRightBr, Area3) * (1 + (FlowRatioFinalToRightBr / Area3) ^ 2 - 2 * (1 - FlowRatioFinalToRightBr) ^ 2 - 2 * Cos(AngleRad) * FlowRatioFinalToRightBr ^ 2 / Area3)

                        ' Uses the same angle split as pattern 2: the cosine form up to 60, a
                        ' blend up to 90, and the ratio-only form at 90.
                        If Angle <= 60 Then
                            K_KD_When_P_Grt_1 = 1 - (1 - FlowRatioFinalToRightBr) ^ 2 - 2 * Cos(AngleRad) * FlowRatioFinalToRightBr ^ 2 / Area3
                        ElseIf Angle < 90 Then
                            K_At60Deg = 1 - (1 - FlowRatioFinalToRightBr) ^ 2 - 2 * Cos(1.0471975666666666) * FlowRatioFinalToRightBr ^ 2 / Area3
                            K_At90Deg = 1.55 * FlowRatioFinalToRightBr - FlowRatioFinalToRightBr ^ 2
                            K_KD_When_P_Grt_1 = CommonNumbers.Interpolate_Y(Angle, 60, 90, K_At60Deg, K_At90Deg)
                        Else
                            K_KD_When_P_Grt_1 = 1.55 * FlowRatioFinalToRightBr - FlowRatioFinalToRightBr ^ 2
                        End If

                        ' The side pipe's dynamic pressure comes from slot 1 and rescales
                        ' whichever K is returned.
                        DynPressureInPipe = DynPressureInPipe_Fathom(FlowPipeTee(1), SidePipe)
                        If PipeIndex = Secndindex Then
                            If FlowPipeTee(2) <> 0 Then
                                ' A zero flow in pipe 2 returns 0 instead of dividing.
                                DPhi_whenphigr1 = K_KD_When_P_Grt_1 * DynPressureInPipe / DynPressureInPipe_Fathom(FlowPipeTee(2), Secndindex)
                            Else
                                DPhi_whenphigr1 = 0
                            End If
                            TeeStraightLoss = DPhi_whenphigr1

                        ElseIf PipeIndex = Thirdindex Then
                            If FlowPipeTee(3) <> 0 Then
                                ' A zero flow in pipe 3 returns 0 instead of dividing.
                                F1_1 = K_KS_When_P_Grt_1 * DynPressureInPipe / DynPressureInPipe_Fathom(FlowPipeTee(3), Thirdindex)
                            Else
                                F1_1 = 0
                            End If
                            TeeStraightLoss = F1_1
                        End If
                    End If

                Case 5
                    ' Patterns 5 and 6 make pipe 3 the reference branch, so pipe 3 returns 0 and
                    ' the other pipes are scaled to pipe 3's velocity.
                    If PipeIndex = Thirdindex Then
                        TeeStraightLoss = 0
                    Else
                        'Flow into in branch pipe
                        Dim FinalBranchIndex As Integer = Thirdindex
                        ' Despite its name, this is the velocity in pipe 3, the reference pipe.
                        VelocityInPipe1 = FlowPipeTee(3) / (PipeObj(FinalBranchIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(FinalBranchIndex).rho)
                        EndPointIndex = FindPipeEndpoint(PipeIndex, JctIndex)

                        ' These clamps compare the signed flows directly. Each can rewrite either
                        ' the requested pipe's slot or slot 3, whichever is too small relative to
                        ' the other. A negative slot-1 flow with a positive slot 3 always meets
                        ' the first test and keeps its sign when it is rewritten.
                        If PipeIndex = PipeIndexCombBranch Then
                            'To prevent flows which are too small.
                            If (FlowPipeTee(1) < FlowRatioLimit * FlowPipeTee(3)) Then
                                FlowRatioCommonToRightBr = FlowRatioLimit
                                DensityRatioSideToRightBr = PipeObj(FinalBranchIndex).rho / PipeObj(PipeIndexCombBranch).rho
                                ' Sets F1 to the limit times F3 times rho1/rho3. Example: F3 = 10,
                                ' equal densities and a limit of 0.001 give F1 = 0.01, or 0 if F1
                                ' was exactly 0.
                                FlowPipeTee(1) = Sign(FlowPipeTee(1)) * FlowRatioCommonToRightBr * Abs(FlowPipeTee(3) / DensityRatioSideToRightBr)
                            ElseIf (FlowPipeTee(3) < (FlowRatioLimit * FlowPipeTee(1))) Then
                                FlowRatioCommonToRightBr = FlowRatioLimit
                                DensityRatioSideToRightBr = PipeObj(PipeIndexCombBranch).rho / PipeObj(FinalBranchIndex).rho
                                ' In this branch the density ratio is inverted, so F3 becomes the
                                ' limit times F1 times rho3/rho1.
                                FlowPipeTee(3) = Sign(FlowPipeTee(3)) * FlowRatioCommonToRightBr * Abs(FlowPipeTee(1) / DensityRatioSideToRightBr)
                            End If

                            Density = PipeObj(PipeIndexCombBranch).rho
                            QInPipeInTee = FlowPipeTee(1) / (PipeObj(PipeIndexCombBranch).Area(diaChangeEnum.diaSolverReduced) * Density)
                        Else
                            ' Any PipeIndex other than pipe 1 takes this pipe-2 path, including an
                            ' index that is not on the junction.
                            If (FlowPipeTee(2) < (FlowRatioLimit * FlowPipeTee(3))) Then
                                FlowRatioCommonToRightBr = FlowRatioLimit
                                DensityRatioSideToRightBr = PipeObj(FinalBranchIndex).rho / PipeObj(Secndindex).rho
                                ' Sets F2 to the limit times F3 times rho2/rho3, and leaves a zero
                                ' F2 at 0.
                                FlowPipeTee(2) = Sign(FlowPipeTee(2)) * FlowRatioCommonToRightBr * Abs(FlowPipeTee(3) / DensityRatioSideToRightBr)
                            ElseIf (FlowPipeTee(3) < (FlowRatioLimit * FlowPipeTee(2))) Then
                                FlowRatioCommonToRightBr = FlowRatioLimit
                                DensityRatioSideToRightBr = PipeObj(Secndindex).rho / PipeObj(FinalBranchIndex).rho
                                ' Sets F3 to the limit times F2 times rho3/rho2, and leaves a zero
                                ' F3 at 0.
                                FlowPipeTee(3) = Sign(FlowPipeTee(3)) * FlowRatioCommonToRightBr * Abs(FlowPipeTee(2) / DensityRatioSideToRightBr)
                            End If

                            Density = PipeObj(Secndindex).rho
                            QInPipeInTee = FlowPipeTee(2) / (PipeObj(Secndindex).Area(diaChangeEnum.diaSolverReduced) * Density)
                        End If
                        '2nd find kb from resistane equation 10.49 page 330 White.
                        If PipeIndex = PipeIndexCombBranch Then
                            ' The TeeWye_Mod branch-flow routine receives the plain flow ratio
                            ' against pipe 3, after any clamp, with no density correction. Pattern
                            ' 5 passes 1 as the first argument and pattern 6 passes 3.
                            CoefLoss = TeeWye_Mod.MillerTeeBranchFlow(1, FlowPipeTee(1) / FlowPipeTee(3))
                        ElseIf PipeIndex = Secndindex Then
                            CoefLoss = TeeWye_Mod.MillerTeeBranchFlow(1, FlowPipeTee(2) / FlowPipeTee(3))
                        Else
                            ' This is reached only for an index on neither pipe 1 nor pipe 2,
                            ' which then uses a ratio of 1 and pipe 2's velocity from above.
                            CoefLoss = TeeWye_Mod.MillerTeeBranchFlow(1, 1)
                        End If

                        ' Unlike patterns 1 to 4, which use a 1E-10 threshold, only an exactly
                        ' zero velocity is guarded here.
                        If QInPipeInTee <> 0 Then
                            TeeStraightLoss = CoefLoss * (VelocityInPipe1 / QInPipeInTee) ^ 2
                        Else
                            TeeStraightLoss = 0
                        End If
                    End If

                Case 6
                    ' Pattern 6 follows pattern 5 step for step. The only difference is the first
                    ' argument, 3, passed to the branch-flow routine.
                    If PipeIndex = Thirdindex Then
                        TeeStraightLoss = 0
                    Else
                        Dim FinalBranchIndex As Integer = Thirdindex
                        'Flow into in branch pipe
                        VelocityInPipe1 = FlowPipeTee(3) / (PipeObj(FinalBranchIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(FinalBranchIndex).rho)
                        'Use Idelchik's coefficient to calculate the loss coefficent
                        '1st find kc from tee loss tables from graph test data
                        If PipeIndex = PipeIndexCombBranch Then
                            If (FlowPipeTee(1) < (FlowRatioLimit * FlowPipeTee(3))) Then
                                FlowRatioCommonToRightBr = FlowRatioLimit
                                DensityRatioSideToRightBr = PipeObj(FinalBranchIndex).rho / PipeObj(PipeIndexCombBranch).rho
                                ' Sets F1 to the limit times F3 times rho1/rho3, exactly as in
                                ' pattern 5.
                                FlowPipeTee(1) = Sign(FlowPipeTee(1)) * FlowRatioCommonToRightBr * Abs(FlowPipeTee(3) / DensityRatioSideToRightBr)
                            ElseIf (FlowPipeTee(3) < (FlowRatioLimit * FlowPipeTee(1))) Then
                                FlowRatioCommonToRightBr = FlowRatioLimit
                                DensityRatioSideToRightBr = PipeObj(PipeIndexCombBranch).rho / PipeObj(FinalBranchIndex).rho
                                FlowPipeTee(3) = Sign(FlowPipeTee(3)) * FlowRatioCommonToRightBr * Abs(FlowPipeTee(1) / DensityRatioSideToRightBr)
                            End If

                            Density = PipeObj(PipeIndexCombBranch).rho
                            QInPipeInTee = FlowPipeTee(1) / (PipeObj(PipeIndexCombBranch).Area(diaChangeEnum.diaSolverReduced) * Density)
                        Else
                            If (FlowPipeTee(2) < (FlowRatioLimit * FlowPipeTee(3))) Then
                                FlowRatioCommonToRightBr = FlowRatioLimit
                                DensityRatioSideToRightBr = PipeObj(FinalBranchIndex).rho / PipeObj(Secndindex).rho
                                FlowPipeTee(2) = Sign(FlowPipeTee(2)) * FlowRatioCommonToRightBr * Abs(FlowPipeTee(3) / DensityRatioSideToRightBr)
                            ElseIf (FlowPipeTee(3) < (FlowRatioLimit * FlowPipeTee(2))) Then
                                FlowRatioCommonToRightBr = FlowRatioLimit
                                DensityRatioSideToRightBr = PipeObj(Secndindex).rho / PipeObj(FinalBranchIndex).rho
                                FlowPipeTee(3) = Sign(FlowPipeTee(3)) * FlowRatioCommonToRightBr * Abs(FlowPipeTee(2) / DensityRatioSideToRightBr)
                            End If

                            Density = PipeObj(Secndindex).rho
                            QInPipeInTee = FlowPipeTee(2) / (PipeObj(Secndindex).Area(diaChangeEnum.diaSolverReduced) * Density)
                        End If
                        '2nd find kb from resistane equation 10.49 page 330 White.
                        If PipeIndex = PipeIndexCombBranch Then
                            ' The ratio passed is the possibly rewritten slot-1 flow over slot 3,
                            ' with the same first argument, 3, for every pipe in this pattern.
                            CoefLoss = TeeWye_Mod.MillerTeeBranchFlow(3, FlowPipeTee(1) / FlowPipeTee(3))
                        ElseIf PipeIndex = Secndindex Then
                            CoefLoss = TeeWye_Mod.MillerTeeBranchFlow(3, FlowPipeTee(2) / FlowPipeTee(3))
                        Else
                            CoefLoss = TeeWye_Mod.MillerTeeBranchFlow(3, 1)
                        End If
                        If QInPipeInTee <> 0 Then
                            ' Scales the coefficient from pipe 3's velocity to the requested
                            ' pipe's velocity by the squared velocity ratio.
                            TeeStraightLoss = CoefLoss * (VelocityInPipe1 / QInPipeInTee) ^ 2
                        Else
                            TeeStraightLoss = 0
                        End If
                    End If
            End Select
        End If
    End Function

#End Region

End Module
