' Computes a loss-coefficient multiplier for non-Newtonian flow, applies it to a pipe's
' additional-loss K with a per-pipe cache, and runs post-solution checks that post warnings
' through MessageManager. GetPipeKFactor calls GetKCorrectForNonnewtonian and keeps the result in
' each pipe's PreviousKCorrection and PreviousFlow, so that pipe state carries over between calls.
' BuildClosedByTags and CalcTRef read the solver legs and junction tables to merge closure tags
' and to average inflow temperatures at a junction. ChkForwardFlow, ChkNegDepthInFlow and
' ChkPipeLen scan the shared PipeObj, JctObj and output arrays and only add messages; none of them
' changes the model.
Option Strict Off
Option Explicit On

#If TARGET_DB = "ACCESS" Then
Imports DAO
#End If

Partial Module SolveMod
#Region "Declarations"



#End Region

#Region "Barrel Code"

#Region "Public Module Functions"
    ''' <summary>
    ''' Returns a multiplier of at least 1 for a loss coefficient: the friction factor with the
    ''' non-Newtonian treatment (JFAC) divided by a reference friction factor (KT). In the
    ''' transition band the multiplier can be blended back toward 1. Every early exit returns 1.
    ''' LocalMdot overrides the flow source. TimeStep selects stored output flow when it is 0 or
    ''' more. ForceNewtonian always gives 1.
    ''' </summary>
    Friend Function GetKCorrectForNonnewtonian(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByRef LossModel As Integer, Optional ByRef TimeStep As Integer = -1, Optional ByVal LocalMdot As Single = -1.2201901E+20F, Optional ByVal ForceNewtonian As Boolean = False) As Single
        Dim Kt As Single
        Dim LegIndex As Integer
        Dim Multiply As Single
        Dim OutputArray() As Double
        Dim pipe As Pipe_Cls
        Dim ReynoldsNumber As Single = 0.0
        Dim ThisMdot As Double
        Dim ApplyKcorrection As Boolean = False
        Dim Mu As Single
        Dim AtkfReynolds As Double
        ' A JctIndex of zero or less skips the junction test. GetPipeKFactor passes -1 here, so
        ' pipe losses are never filtered by junction type.
        If JctIndex > 0 Then
            If GetBit(JctObj(JctIndex).JctType, SystemData.KCorrectForNonnewtonianJctsUsed) = 0 Then Return 1.0!
        End If
        If ForceNewtonian = True Then Return 1.0!
        Dim threadhold As Integer
        ' The loss model picks which bit of the KCorrectForNonnewtonian setting governs: -1 uses
        ' 1, models 0 and 7 use 3, models 1 and 2 use 2, and models 3, 5 and 8 use 4. Any other
        ' model leaves ApplyKcorrection False and returns 1.
        Select Case LossModel
            Case -1
                threadhold = 1
                If GetBit(threadhold, SystemData.KCorrectForNonnewtonian) Then ApplyKcorrection = True
            Case 0, 7
                threadhold = 3
                If GetBit(threadhold, SystemData.KCorrectForNonnewtonian) Then ApplyKcorrection = True
            Case 1, 2
                threadhold = 2
                If GetBit(threadhold, SystemData.KCorrectForNonnewtonian) Then ApplyKcorrection = True
            Case 3, 5, 8
                threadhold = 4
                If GetBit(threadhold, SystemData.KCorrectForNonnewtonian) Then ApplyKcorrection = True
        End Select
        If ApplyKcorrection = False Then Return 1.0!
        'Note since the loss coefficients specified in the pipes may have nonnewonnian correction already applied backwards correct them
        If LocalMdot > -1.0E+20 Then
            ThisMdot = LocalMdot
        Else
            If TimeStep < 0 Then
                ' PipeInWhichLeg is signed; only its magnitude is used as the leg index.
                LegIndex = System.Math.Abs(PipeObj(PipeIndex).PipeInWhichLeg)
                ThisMdot = SolverLegObj(LegIndex).FlowLeg
            Else
                ' The array is sized so that PipeIndex is a valid slot. The stored flow for this
                ' pipe at TimeStep is then read back from that slot.
                ReDim OutputArray(PipeIndex)
                GetPipeOutputVars(OutputArray, eModelParametersOutput.OutputFLOW, "", PipeIndex, False, False, TimeStep, False, 3)
                ThisMdot = OutputArray(PipeIndex)
            End If
        End If
        ' Multiply is the weight given to the non-Newtonian factor. It is 1 below ReTransLam, 1
        ' throughout when UseATKFInTurbulent is set, and otherwise falls linearly to 0 at
        ' ReTransTurb. Above ReTransTurb without UseATKFInTurbulent the function has already
        ' returned 1. Methods other than ATKF always use full weight.
        If SystemData.KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then
            ReynoldsNumber = Re_Fathom(PipeIndex, ThisMdot, True)
            'Below is same as applies k correction for turb trans
            If ReynoldsNumber > SystemData.ReTransTurb And SystemData.UseATKFInTurbulent = False Then Return 1.0!
            If ReynoldsNumber <= SystemData.ReTransLam Then
                Multiply = 1.0!
            Else
                If SystemData.UseATKFInTurbulent = True Then
                    Multiply = 1.0!
                Else
                    ' Example: with ReTransLam 2000, ReTransTurb 4000 and Re 3000, Multiply is
                    ' (4000-3000)/(4000-2000) = 0.5. At Re exactly 4000 it is 0, which makes the
                    ' final ratio exactly 1.
                    Multiply = (SystemData.ReTransTurb - ReynoldsNumber) / (SystemData.ReTransTurb - SystemData.ReTransLam)
                End If
            End If
        Else
            Multiply = 1.0!
        End If
        Dim JFAC As Single
        ' JFAC is taken with the fourth f_factor argument False. The pipe-friction method's KT
        ' uses True for the same flow, so the two factors differ only in that argument.
        JFAC = f_factor(PipeIndex, ThisMdot, -1, False, -1, True, -1)
        Select Case SystemData.KCorrectForNonnewtonianMethod
            Case kcorrectTypeEnum.kcorrectPipeFriction
                'don't apply the factor used for nonicompressinle effects
                KT = f_factor(PipeIndex, ThisMdot, -1, True, -1, True, -1) 'This is what f factor is without nonnewtonian
            Case kcorrectTypeEnum.kcorrectATKF
                pipe = PipeObj(PipeIndex) 'copy class so it can be queried
                If pipe.rho > 0 Then
                    Mu = pipe.rho
                Else
                    Mu = 62.375
                End If
                ' The ATKF reference value is 10^8 times solver-reduced area times pipe viscosity,
                ' divided by solver-reduced diameter in feet. It is passed in the flow position of
                ' f_factor, together with 10^8 as the fifth argument.
                AtkfReynolds = (10 ^ 8) * (pipe.Area(diaChangeEnum.diaSolverReduced) * PipeViscosity(PipeIndex)) / pipe.IDFeet(diaChangeEnum.diaSolverReduced)
                pipe = Nothing
                Select Case SystemData.ATKFMethod
                    Case ATKFMethodEnum.atkfOriginal
                        KT = f_factor(PipeIndex, AtkfReynolds, -1, True, (10 ^ 8), False, -1)
                    Case Else
                        ' A positive UserATKFRoughnessFeet overrides the fixed 0.00015 ft
                        ' roughness used by the non-original ATKF methods.
                        If UserATKFRoughnessFeet > 0 Then 'Roughness User
                            KT = f_factor(PipeIndex, AtkfReynolds, -1, True, (10 ^ 8), False, UserATKFRoughnessFeet)
                        Else
                            KT = f_factor(PipeIndex, AtkfReynolds, -1, True, (10 ^ 8), False, 0.00015) '0.0001 was found to be too rough for reynolds around 200,000
                        End If
                End Select
            ' With no correction method, KT stays 0, so the guard below returns 1.
            Case kcorrectTypeEnum.kcorrectNone
        End Select
        ' Both factors must be positive; a zero or negative factor from either f_factor call
        ' yields 1 rather than a division by zero.
        If KT > 0 And JFAC > 0 Then
            If Multiply >= 1 Then
                GetKCorrectForNonnewtonian = JFAC / KT
            Else
                ' Blends JFAC toward KT before taking the ratio. Example: JFAC 0.06, KT 0.03 and
                ' Multiply 0.5 give 0.03*0.5 + 0.06*0.5 = 0.045, so the result is 1.5 instead of
                ' 2.
                JFAC = KT * (1 - Multiply) + JFAC * Multiply
                GetKCorrectForNonnewtonian = JFAC / KT
            End If
            ' The correction can only raise a loss coefficient; a ratio below 1 is clamped to 1.
            If GetKCorrectForNonnewtonian < 1.0 Then GetKCorrectForNonnewtonian = 1.0!
            Return GetKCorrectForNonnewtonian
        Else
            Return 1.0!
        End If
    End Function

    ''' <summary>
    ''' Returns the pipe's additional-loss K as AddLossK(True) times DesignFactorLosses, multiplied
    ''' by the non-Newtonian correction. The AddLoss3K part is scaled by DesignFactorLosses only and
    ''' is added after the correction. The correction is cached per pipe by flow to avoid repeated
    ''' f_factor evaluations.
    ''' </summary>
    Friend Function GetPipeKFactor(ByRef PipeIndex As Integer, Optional ByVal LocalMdot As Single = -1.2201901E+20F) As Single
        Dim ThisK As Single
        Dim LegIndex As Integer
        Dim ThisMdot As Single
        With PipeObj(PipeIndex)
            ' The correction and the cache update happen only when this base term is positive.
            ' With a zero base K, the return value is just the AddLoss3K part.
            GetPipeKFactor = .AddLossK(True) * .DesignFactorLosses
            ThisK = .AddLoss3K * .DesignFactorLosses
            If GetPipeKFactor > 0 Then
                If LocalMdot > -1.0E+20 Then
                    ThisMdot = LocalMdot
                Else
                    LegIndex = System.Math.Abs(PipeObj(PipeIndex).PipeInWhichLeg)
                    ThisMdot = SolverLegObj(LegIndex).FlowLeg
                End If
                ' The cached correction is reused only when it is non-negative, the flow equals
                ' the cached flow exactly, and heat transfer is not modeled. A negative stored
                ' correction always forces recomputation.
                If PipeObj(PipeIndex).PreviousKCorrection >= 0 AndAlso ThisMdot = PipeObj(PipeIndex).PreviousFlow AndAlso IsHeatTransferModeled() = False Then
                    GetPipeKFactor *= PipeObj(PipeIndex).PreviousKCorrection
                Else
                    ' Recomputes with JctIndex -1 (no junction filter), loss model -1 (bit 1 of
                    ' the setting) and no time step, using the flow chosen above.
                    PipeObj(PipeIndex).PreviousKCorrection = GetKCorrectForNonnewtonian(-1, PipeIndex, -1, -1, ThisMdot, False)
                    GetPipeKFactor *= PipeObj(PipeIndex).PreviousKCorrection
                End If
                ' Records the flow that goes with the stored correction, so the next call at the
                ' same flow can take the cached branch.
                PipeObj(PipeIndex).PreviousFlow = ThisMdot
            End If
        End With
        Return GetPipeKFactor + ThisK
    End Function

    ''' <summary>
    ''' Returns True when RJct gives zero for every pipe attached to the junction at that pipe's
    ''' current output flow. A junction with no pipes also returns True. The loop stops at the first
    ''' non-zero value.
    ''' </summary>
    Friend Function AllZeroK(ByRef JctIndex As Integer) As Boolean
        Dim JctPipeIndex As Integer
        Dim PipeIndex As Integer
        For JctPipeIndex = 1 To JctObj(JctIndex).NumberOfPipes
            PipeIndex = JctObj(JctIndex).PipeIndex(JctPipeIndex)
            ' Each pipe is evaluated at its own OutputFlowPipe, with the remaining RJct arguments
            ' fixed to zero or defaults.
            If RJct(JctIndex, PipeIndex, PipeObj(PipeIndex).OutputFlowPipe, 0.0#, -1, 0.0!, False, False) <> 0.0 Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Starts ClosedByTag from the PipeClosedBy string of the first pipe in leg LegIndex. It then
    ''' merges in tokens from the first pipe of every other leg attached to the junction. Changed is
    ''' only ever set to -1, never cleared, so the caller sees whether any token was added.
    ''' </summary>
    Private Sub BuildClosedByTags(ByRef JctIndex As Integer, ByRef LegIndex As Integer, ByRef ClosedByTag As String, ByRef Changed As Integer)

        Dim CheckLeg As Integer
        Dim FirstPipeIndex As Integer
        Dim IndexJ As Integer
        Dim Index As Integer
        Dim IndexP As Integer
        Dim String1 As String
        Dim String2 As String

        FirstPipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
        ClosedByTag = PipeObj(FirstPipeIndex).PipeClosedBy

        'Look at each pipe attached
        Dim OtherLegs(NumSolverLegObjs) As Boolean
        ' OtherLegs is indexed by leg number, so each neighbouring leg is merged once even when
        ' several of its pipes touch the junction.
        Dim CheckPipeIndex As Integer
        Dim NumPipes As Integer = JctObj(JctIndex).NumberOfPipes
        For CheckPipeIndex = 1 To NumPipes
            ' A non-positive result from GetNthPipeIndex is skipped; a positive one is a pipe
            ' index, which is then mapped to its leg.
            CheckLeg = GetNthPipeIndex(JctIndex, CheckPipeIndex, False)
            If CheckLeg > 0 Then
                CheckLeg = System.Math.Abs(PipeObj(CheckLeg).PipeInWhichLeg)
                'if already got this leg (from another pipe) don't check it again
                'Make sure this isn't the leg the pipe is attached to
                If CheckLeg <> LegIndex And OtherLegs(CheckLeg) = False Then
                    FirstPipeIndex = SolverLegObj(CheckLeg).PipeIndex(1)
                    string1 = PipeObj(FirstPipeIndex).PipeClosedBy
                    'Go through the other leg ClosedByTag
                    OtherLegs(CheckLeg) = True
                    ' Splits the tag into tokens that begin at a "J" or a "P". The search starts
                    ' at position 1, so the current token's own leading letter is not taken as a
                    ' boundary. Example: "J3P12" yields "J3" and then "P12".
                    Do While (Not String.IsNullOrEmpty(string1))
                        'Get a junction or pipe start
                        IndexJ = string1.IndexOf("J", 1)
                        IndexP = string1.IndexOf("P", 1)
                        If IndexJ = -1 Then
                            Index = IndexP
                        ElseIf IndexP = -1 Then
                            Index = IndexJ
                        ElseIf IndexJ < IndexP Then
                            Index = IndexJ
                        Else
                            Index = IndexP
                        End If
                        ' No further "J" or "P" means the remaining text is the last token, and
                        ' emptying string1 ends the loop.
                        If Index = -1 Then
                            'must be the end
                            String2 = string1
                            string1 = ""
                        Else
                            String2 = string1.Substring(0, Index) 'get chacthers and initial
                            string1 = string1.Substring(Index)
                        End If
                        'If string2 not in OrigClosedByTag Concatnate
                        'and say changed
                        If ClosedByTag.IndexOf(String2) = -1 Then
                            ' A token is appended only when its text is not already found in
                            ' ClosedByTag, so repeated calls do not grow the tag with duplicates.
                            ClosedByTag = ClosedByTag & String2
                            Changed = -1
                        End If
                    Loop
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the mass-flow-weighted mean stagnation temperature of the legs whose flow arrives at
    ''' the junction, or 0 when no such flow exists.
    ''' </summary>
    Private Function CalcTRef(ByRef jct As Integer) As Single

        Dim index As Integer
        Dim legindex As Integer
        Dim MassFlow As Single
        Dim MassFlowTemp As Single
        Dim pipeindex As Integer
        Dim Temp As Single
        With JctObj(jct)
            For index = 1 To .NumLegsAtJct
                legindex = .LegsAtJct(index)
                ' A leg counts when the sign of its signed entry at the junction matches the sign
                ' of its flow. A positive entry with positive flow, or a negative entry with
                ' negative flow, means flow arrives here. A zero-flow leg has sign 0 and is
                ' skipped.
                If System.Math.Sign(.LegsAtJctSigned(index)) = System.Math.Sign(SolverLegObj(legindex).FlowLeg) Then
                    If .LegsAtJctSigned(index) > 0 Then  'At output of pipe
                        ' At a leg's outlet end, the last pipe's outlet temperature (index 2) is
                        ' used; at the inlet end, the first pipe's inlet temperature (index 1) is
                        ' used.
                        pipeindex = SolverLegObj(legindex).LastPipeIndex(False)
                        MassFlow = MassFlow + System.Math.Abs(PipeObj(pipeindex).OutputFlowPipe)
                        Temp = PipeObj(pipeindex).OutputTemperatureStag(2)
                        MassFlowTemp = MassFlowTemp + System.Math.Abs(PipeObj(pipeindex).OutputFlowPipe) * Temp
                    Else 'At input of pipe
                        pipeindex = SolverLegObj(legindex).PipeIndex(1)
                        MassFlow = MassFlow + System.Math.Abs(PipeObj(pipeindex).OutputFlowPipe)
                        Temp = PipeObj(pipeindex).OutputTemperatureStag(1)
                        MassFlowTemp = MassFlowTemp + System.Math.Abs(PipeObj(pipeindex).OutputFlowPipe) * Temp
                    End If
                End If
            Next
        End With

        'MSAA TREF
        If MassFlow <> 0.0# Then
            ' Example: 2 lbm/s at 500 and 1 lbm/s at 800 give (1000 + 800) / 3 = 600.
            Return (MassFlowTemp / MassFlow)
        Else
            Return 0.0
        End If

    End Function


    ''' <summary>
    ''' Posts negative-flow warnings in three passes: pipes that carry additional-loss models,
    ''' general junctions, and variable-speed pumps. A steady analysis fetches all results once per
    ''' pass in user units. A transient analysis fetches each object's time history and uses its
    ''' smallest value.
    ''' </summary>
    Private Sub ChkForwardFlow()

        'Check all pipes and junctions for negavite flow
        'And give a warning not allowed
        'processing transient results in OutputTransientReporting_Mod.bas

        Dim PipeResults() As Double
        Dim PipeIndex As Integer
        Dim index1 As Integer
        Dim JctResults() As Double
        Dim JctIndex As Integer
        Dim MaxMinVal As Double
        Dim MaxMinUnits As String
        Dim IsTransient As Boolean
        Dim TransientResults(,) As Double
        Dim PipeString As String
        Dim AddLoss1 As FittingLossItem.addlossCatEnum
        Dim AddLossModel As Integer
        Dim AddlossModelIndex As Integer
        Dim AddLoss1K As Single
        Dim AddLoss1EspF As Single
        Dim AddLoss1Flag As Integer
        Dim connectorIndex As Integer
        Dim MassFlowUser As Double

        Dim first As Boolean
        IsTransient = False

        first = True
        ' Only pipes with a non-empty loss string are examined, and a pipe is checked once it has
        ' a loss model above 0 other than 800.
        For index1 = 1 To MaxPipeIndex
            PipeIndex = PipeIndexFromRow(index1)
            With PipeObj(PipeIndex)
                If EmptyString(.PipeLossString) = False Then
                    'Put pipe into array for easy processing
                    PipeString = .PipeLossString
                    AddlossModelIndex = 1
                    Do
                        ' The loop ends only when ParseLossString reports a negative model for
                        ' AddlossModelIndex.
                        AddLossMgr.ParseLossString(AddlossModelIndex, PipeString, AddLoss1, AddLossModel, connectorIndex, AddLoss1K, AddLoss1EspF, AddLoss1Flag)
                        If AddLossModel > 0 And AddLossModel <> 800 Then
                            ' In steady analysis, the whole-model flow array is filled at the
                            ' first qualifying pipe and then reused for all later pipes.
                            If first Then
                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                    ReDim PipeResults(MaxPipeIndex)
                                    GetPipeOutputVars(PipeResults, eModelParametersOutput.OutputFLOW, "lbm/sec", 0, False, True, -1, False, 3)
                                    MassFlowUser = PipeResults(PipeIndex)
                                End If
                                first = False
                            End If
                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                MassFlowUser = PipeResults(PipeIndex)
                            Else
                                ' The time-range array is resized per pipe, so its first dimension
                                ' always covers PipeIndex.
                                ReDim TransientResults(PipeIndex, TransientControl.TotalTimeSteps)
                                GetPipeOutputVarsTimeRange(TransientResults, eModelParametersOutput.OutputFLOW, "lbm/sec", PipeIndex, False, True, -1, -1)
                                'Smallest (most neg value)
                                GetMaxMin2D(TransientResults, objtypesEnum.objtypePipe, PipeIndex, 0, MaxMinVal, "", MaxMinUnits, -1, -1)
                                MassFlowUser = MaxMinVal
                            End If 'steady
                            ' A warning needs a value below zero but above the value returned by
                            ' GetSpecialOutputFlags(0, True). Values at or below that bound are
                            ' not warned about.
                            If MassFlowUser < 0.0# And MassFlowUser > GetSpecialOutputFlags(0, True) Then
                                'This one out of range so warn them
                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then IsTransient = True
                                Dim strings As New List(Of String)
                                strings.Add(PipeObj(PipeIndex).NumberAndName(False, 1, False))
                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then strings.Add(AddParen(MaxMinUnits & " " & Units_Mod.GetCustomDisplayUnit(Units_Mod.eDisplayUnitsCodes.unitsCodeTime, OutputData.TimeFormat), False))
                                MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeNegFlow, strings, PipeObj(PipeIndex).Number, IsTransient)
                                ' Leaving the parse loop after a warning means each pipe gets at
                                ' most one message.
                                Exit Do
                            End If 'not out of range
                        End If
                    Loop Until AddLossModel < 0
                End If
            End With
        Next index1

        ' The first flag is reset so that the steady pass refills JctResults with the junction QJA
        ' output.
        first = True
        For index1 = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(index1)
            Select Case JctObj(JctIndex).JctType
                ' These junction types are excluded from the QJA check; variable-speed pumps are
                ' checked separately in the third pass.
                Case JctTypeEnum.AssignedPressureJct, JctTypeEnum.TankJct, JctTypeEnum.AssignedFlowJct, JctTypeEnum.DeadEndJct, JctTypeEnum.VarSpdPumpJct, JctTypeEnum.PumpJct, JctTypeEnum.SprayDischargeJct, JctTypeEnum.ReliefValveJct, JctTypeEnum.CheckValveJct, JctTypeEnum.VolumeBalanceJct, JctTypeEnum.ControlValveJct, JctTypeEnum.HeatExchangerJct
                    Continue For
            End Select
            ' Omni junctions are checked only when JctIsPDCV reports them as such.
            If JctObj(JctIndex).JctType = JctTypeEnum.OmniJct And JctIsPDCV(JctIndex) = False Then Continue For
            If first = True Then
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                    ReDim JctResults(MaxJctIndex)
                    GetJctOutputVars(JctResults, eModelParametersOutput.OutputQJA, "", 0, False, -1, False, 3, True)
                    MassFlowUser = JctResults(JctIndex)
                End If
                first = False
            End If

            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                MassFlowUser = JctResults(JctIndex) 'Need to get again in case users unit change in main
            Else
                ReDim TransientResults(JctIndex, TransientControl.TotalTimeSteps)
                GetJctOutputVarsTimeRange(TransientResults, eModelParametersOutput.OutputQJA, "", JctIndex, False, -1, -1)
                'Smallest (most neg value)
                GetMaxMin2D(TransientResults, objtypesEnum.objtypeJct, JctIndex, 0, MaxMinVal, "", MaxMinUnits, -1, -1)
                MassFlowUser = MaxMinVal

            End If 'steady
            If MassFlowUser < 0.0# And MassFlowUser > GetSpecialOutputFlags(0, True) Then
                'This one out of range so warn them
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then IsTransient = True
                Dim strings As New List(Of String)
                strings.Add(JctObj(JctIndex).NumberAndName(False, 1, False))
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then strings.Add(AddParen(MaxMinUnits & " " & Units_Mod.GetCustomDisplayUnit(Units_Mod.eDisplayUnitsCodes.unitsCodeTime, OutputData.TimeFormat), False))
                MessageManager.addMessage(MessageMgr.messageTypeEnum.JctNegFlow, strings, JctObj(JctIndex).Number, IsTransient)
            End If 'not out of range
        Next index1

        ' The third pass checks variable-speed pumps against their junction flow output. Unlike
        ' the earlier passes, any negative value warns, with no lower bound.
        first = True
        For index1 = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(index1)
            Select Case JctObj(JctIndex).JctType
                Case JctTypeEnum.VarSpdPumpJct
                    If first = True Then
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                            ReDim JctResults(MaxJctIndex)
                            GetJctOutputVars(JctResults, eModelParametersOutput.OutputQJunction, "", 0, False, -1, False, 3, True)
                            MassFlowUser = JctResults(JctIndex)
                        End If
                        first = False
                    End If
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        MassFlowUser = JctResults(JctIndex)
                    Else 'transient
                        ReDim TransientResults(JctIndex, TransientControl.TotalTimeSteps)
                        GetJctOutputVarsTimeRange(TransientResults, eModelParametersOutput.OutputQJunction, "", JctIndex, False, -1, -1)
                        'Smallest (most neg value)
                        GetMaxMin2D(TransientResults, objtypesEnum.objtypeJct, JctIndex, 0, MaxMinVal, "", MaxMinUnits, -1, -1)
                        MassFlowUser = MaxMinVal
                    End If
                    If MassFlowUser < 0.0# Then
                        'This one out of range so warn them
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then IsTransient = True
                        Dim strings As New List(Of String)
                        strings.Add(JctObj(JctIndex).NumberAndName(False, 1, False))
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then strings.Add(AddParen(MaxMinUnits & " " & Units_Mod.GetCustomDisplayUnit(Units_Mod.eDisplayUnitsCodes.unitsCodeTime, OutputData.TimeFormat), False))
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.JctNegFlow, strings, JctObj(JctIndex).Number, IsTransient)
                    End If 'not out of range
            End Select
        Next index1

    End Sub

    ''' <summary>
    ''' Warns when, at a tank, a pipe whose connection is above the liquid level carries flow into
    ''' the tank. The transient branch also warns for a pipe stopped at zero flow by a
    ''' special-condition control at such a level. Each tank pipe that fails adds its own message
    ''' naming only the tank.
    ''' </summary>
    Private Sub ChkNegDepthInFlow()

        'Check for negative depth to calc coeffecients
        Dim index1 As Integer
        Dim index2 As Integer 'Pipe in jct (if a tank)
        Dim JctIndex As Integer
        Dim pipeIndex As Integer 'index to pipe going into a tank
        Dim tsCounter As Integer
        Dim MsTankRowIndex As Integer
        Dim PipeResults() As Double 'pipe results
        Dim TankResults() As Double 'tank results
        Dim TimeMessageString As String
        Dim PipeIsOK As Boolean
        Dim SpecCondControlByDStatus As Integer 'any negative means it has a control spec with a DStatus 'this can be either -1 or 0

        ' Only element 1 is used, holding the current tank junction, so GetTankSumOutputVars can
        ' be asked for exactly one tank.
        Dim SpecCondSwitchedPipes(1) As Integer

        'Don't need to worry about -tanks reverse flow since added 0 flow segments

        'Check for negative depths in a tank returning flow (pipe flowing into tank) if so ask user to change
        'With Junction next changetype to select.
        'note if going from positve to negative then changes Z slopes so need to asssume reservoir
        'This need only be checked for tank inflow/reservoir coeffs
        'If negative depth and flow into tank ask user to turn off
        'this is done in mnuTransientMS_Click

        PipeIsOK = False
        For index1 = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(index1)
            If JctObj(JctIndex).JctType = JctTypeEnum.TankJct Then
                With JctObj(JctIndex)
                    ' Tanks not shown in output are skipped entirely.
                    If .ShowInOutput = 0 Then Continue For
                    'All tank pipes must be up for negative depth warning
                    SpecCondSwitchedPipes(1) = JctIndex
                    For index2 = 1 To JctObj(JctIndex).NumberOfPipes
                        'Only one pipes attacvhed to tank need be negative to give the message
                        PipeIsOK = True
                        pipeIndex = JctObj(JctIndex).PipeIndex(index2)
                        Select Case FORMMDI.AnalysisType
                            Case analysisTypeEnum.analysisTypeSteady
                                ' In steady analysis, a negative depth at the connection plus a
                                ' flow whose signed direction is negative marks the pipe.
                                If JctObj(JctIndex).JTank.PipeDepth(index2) < 0 Then
                                    If PipeObj(pipeIndex).OutputFlowPipe * System.Math.Sign(JctObj(JctIndex).PipeIndexSigned(index2)) < 0.0 Then
                                        'Not tank in negative depth into tank
                                        PipeIsOK = False
                                    End If 'Flow going into to tank
                                End If
                            Case analysisTypeEnum.analysisTypeTransientXTS
                                MsTankRowIndex = GetMSOutputRowFromObjIndex(objtypesEnum.objtypePipe, pipeIndex)
                                ' Time steps are sampled at the output frequency, and the first
                                ' failing step stops the scan and supplies the time shown in the
                                ' message.
                                For tsCounter = 0 To TransientControl.TotalTimeSteps Step TransientControl.Frequency
                                    'timestep will be positve or neg if reverse sim
                                    ReDim TankResults(1)
                                    GetTankSumOutputVars(1, SpecCondSwitchedPipes, TankResults, eModelParametersOutput.OutputELEVATION, "", 1, False, tsCounter, False)
                                    ReDim PipeResults(pipeIndex)
                                    GetPipeOutputVars(PipeResults, eModelParametersOutput.OutputFLOW, "", pipeIndex, False, False, tsCounter, False, 3)
                                    ' The connection is above the liquid when its elevation
                                    ' exceeds the tank elevation output at that step.
                                    If JctObj(JctIndex).JTank.PipeElevFt(index2, -1, False) > TankResults(1) Then
                                        If PipeResults(pipeIndex) * System.Math.Sign(JctObj(JctIndex).PipeIndexSigned(index2)) < 0.0 Then
                                            'Not tank in negative depth into tank
                                            PipeIsOK = False
                                            TimeMessageString = FORMOutput.CurrentTimeText(tsCounter, False)
                                            Exit For
                                        ElseIf PipeResults(pipeIndex) = 0.0 Then
                                            'Make sure not turn off by user that had to do with this depth
                                            SpecCondControlByDStatus = GetSpecCondAndStatus(objtypesEnum.objtypePipe, MsTankRowIndex, eSpecCondControlByRow.SpecCondControlByDStatus, tsCounter)
                                            ' Zero flow is flagged only when the control status at
                                            ' that step is 1 while the pipe's own SpecialCondition
                                            ' is 0.
                                            If SpecCondControlByDStatus = 1 And PipeObj(pipeIndex).SpecialCondition = 0 Then
                                                PipeIsOK = False
                                                TimeMessageString = FORMOutput.CurrentTimeText(tsCounter, False)
                                                Exit For
                                            End If 'SpecCondStatus = 1 And PipeObj(pipeIndex).SpecialCondition = 0
                                        End If
                                    End If
                                Next 'tscounter
                        End Select
                        If Not PipeIsOK Then
                            Dim Neg1Transient As Boolean = False
                            Dim strings As New List(Of String)
                            'I don't need to add Pipe or tank here I'm only talking about the junction tank I'm not tlaking about the pipe
                            'Since one way.
                            'But I'm using SpecCondSwitchedPipes just to have an arrary
                            strings.Add(JctObj(JctIndex).NumberAndName(False, 1, True))
                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                Neg1Transient = True
                                ' With time format index 0, the time text is followed by its
                                ' display unit; otherwise the formatted text is used alone.
                                If OutputData.TimeFormatIndex = 0 Then
                                    strings.Add(AddParen(TimeMessageString & " " & Units_Mod.GetCustomDisplayUnit(Units_Mod.eDisplayUnitsCodes.unitsCodeTime, OutputData.TimeFormat), False))
                                Else
                                    strings.Add(AddParen(TimeMessageString, False))
                                End If
                            End If
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.FlowIntoSystemAtTank, strings, JctObj(JctIndex).Number, Neg1Transient)
                        End If
                    Next
                End With
            End If
        Next index1

    End Sub

    ''' <summary>
    ''' Warns where the elevation change exceeds the available length. The first pass compares whole
    ''' pipes end to end; the second compares each length segment of multi-segment pipes.
    ''' </summary>
    Private Sub ChkPipeLen()

        Dim PipeIndex As Integer
        Dim index1 As Integer
        Dim PipeObject As Pipe_Cls
        Dim DiffElevFt As Single
        Dim Drop As Single

        For PipeIndex = 1 To MaxPipeIndex
            PipeObject = PipeObj(PipeIndex)
            DiffElevFt = System.Math.Abs(PipeObject.PipeElevationFeet(1) - PipeObject.PipeElevationFeet(2))
            ' The tolerance is 0.1 percent of the length. Example: a 100 ft pipe warns only when
            ' its end elevations differ by more than 100.1 ft.
            If DiffElevFt > PipeObject.LengthTotalFeet * 1.001 Then 'On inpuit any elevation diffrence must be droped to account for fttings height in pipe if hot the pipe elev are incorrectly ajusted by the height
                Dim strings As New List(Of String)
                strings.Add(PipeObject.NumberAndName(False, 1, True))
                strings.Add(JctObj(PipeObject.UpstreamJctIndex).NumberAndName(False, 1, False))
                strings.Add(JctObj(PipeObject.DownstreamJctIndex).NumberAndName(False, 1, False))
                MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeShortElevChange, strings, PipeObject.Number, False)
            End If
        Next

        ' Only pipes with more than one length segment are checked per segment, and each offending
        ' segment gets its own message with its number.
        For PipeIndex = 1 To MaxPipeIndex
            With PipeObj(PipeIndex)
                If .NumLengthSegments > 1 Then
                    'Type 1 errors
                    For index1 = 1 To .NumLengthSegments
                        If index1 = 1 Then
                            ' The first segment's drop is measured from the pipe's begin
                            ' elevation; each later segment's drop is measured from the previous
                            ' segment's end elevation.
                            Drop = .LengthSegmentEndElevFeet(index1) - .BeginElevFeet
                        Else
                            Drop = .LengthSegmentEndElevFeet(index1) - .LengthSegmentEndElevFeet(index1 - 1)
                        End If
                        ' The same 0.1 percent tolerance applies per segment, using that segment's
                        ' own length.
                        If System.Math.Abs(Drop) > .LengthSegmentLengthFeet(index1) * 1.001 Then   'On inpuit any elevation diffrence must be droped to account for fttings height in pipe if hot the pipe elev are incorrectly ajusted by the height
                            Dim strings As New List(Of String)
                            strings.Add(.NumberAndName(False, 1, True))
                            strings.Add(ToSTR(index1))
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeSegShortElevChange, strings, .Number, False)
                        End If
                    Next index1
                End If
            End With
        Next
    End Sub

#End Region

#End Region

End Module
