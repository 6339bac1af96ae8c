Option Strict Off
Option Explicit On
Imports System.Math

Partial Module SolveMod

    ''' <summary>
    ''' Only AtEnd is written; Leg, InitialJctIndex and LegEnd are only read. AtEnd starts at 0 and
    ''' is set to -1 in the cases marked below. InitialJctIndex must be the junction of the starting
    ''' pipe at the chosen end, because the far junction is found from it.
    ''' </summary>
    Public Sub SetLegPressures(ByRef Leg As Int32, ByRef InitialJctIndex As Int32, ByRef LegEnd As Int32, ByRef AtEnd As Int32)
    '***********************************************************************************************
    'Initializes pressures and temperatures at all pipes and junctions in leg guided by equations of state
    'for isothermal and convection heat transfer models
    'AtEnd is returned as zero if termination occurred because arrived at a junction with a node, or the boundary
    'Variables used by this procedure:
    '   Gravity (G), PipeObj, DynPressureInPipe_Fathom, DP_JctHydro
    '   HToP, FindPipeEndpoint
    '***********************************************************************************************

	  Dim CurrentPipeIndex, CurrentJctIndex, NextJctIndex, StartingPipeIndex, LastPipeIndex As Int32
	  Dim CurrentPipeEnd, NextPipeEnd, LastJctEnd As Int32
      Dim DeltaP As Double
      Dim DistanceFeet As Double
      Dim Ppump As Double
      Dim i, ii, j As Int32
      Dim TempValue As Int32
      Dim OutletPressure As Double
      Dim PumpLineIndex As Int32

      AtEnd = 0
      CurrentJctIndex = InitialJctIndex
      With SolverLegObj(Leg)
          ' LegEnd 1 walks from the leg's first pipe toward LastJctIndex. Any other value walks
          ' from its last pipe toward FirstJctIndex.
          If LegEnd = 1 Then
              CurrentPipeIndex = SolverLegObj(Leg).PipeIndex(1)
              LastJctEnd = .LastJctIndex
          Else
              CurrentPipeIndex = SolverLegObj(Leg).LastPipeIndex(False)
              LastJctEnd = .FirstJctIndex
          End If
      End With

      Do
          ' This is the far junction of the current pipe. It becomes the current junction at the
          ' bottom of the loop.
          NextJctIndex = PipeObj(CurrentPipeIndex).GetOtherJctIndex(CurrentJctIndex)

          'If the current junction is closed, then stop processing
          If JctObj(CurrentJctIndex).JctType = 9 And JctObj(CurrentJctIndex).GetJctState() = jctstatusEnum.jctstatusClosed Then
              Exit Do
          ElseIf JctObj(CurrentJctIndex).JctType = 10 And JctObj(CurrentJctIndex).GetJctState() = jctstatusEnum.jctstatusClosed Then
              Exit Do
          ElseIf JctObj(CurrentJctIndex).JctType = 21 And JctObj(CurrentJctIndex).GetJctState() = jctstatusEnum.jctstatusClosed Then
              Select Case JctObj(CurrentJctIndex).JReliefValve.ValveType
                  Case 1, 2
                      Exit Do
              End Select
          ElseIf JctObj(CurrentJctIndex).JctType = 17 And JctObj(CurrentJctIndex).SpecialConditionSolver = 1 Then 'Solves a pump off junction
              Exit Do
          End If

          ' Only types 17 and 18 give a nonzero Ppump; every other junction type adds nothing.
          Select Case JctObj(CurrentJctIndex).JctType
              Case 17 'Pump
                  If PumpCtrlState(CurrentJctIndex) <= 3 Then
                      If JctObj(CurrentJctIndex).JPump.PumpCategory = 4 Then 'This is a pump being run to generate power
                          ' The pump difference takes the sign of the pipe flow. It is flipped
                          ' when the pump is this pipe's downstream junction.
                          Ppump = PumpAsTurbineDP(CurrentJctIndex, PipeObj(CurrentPipeIndex).OutputFlowPipe, -1, False) * CommonNumbers.Sign(PipeObj(CurrentPipeIndex).OutputFlowPipe, True)
                      Else 'This is a pump
                          Ppump = PumpDP(CurrentJctIndex, PipeObj(CurrentPipeIndex).OutputFlowPipe, False, False, -1, False, False, -1) * CommonNumbers.Sign(PipeObj(CurrentPipeIndex).OutputFlowPipe, True)
                      End If
                      If PipeObj(CurrentPipeIndex).DownstreamJctIndex = CurrentJctIndex Then
                          Ppump = -Ppump 'Pump against the flow in the pipe
                      End If
                  Else
                      ' Pump control states above 3 take the pressure difference from
                      ' DP_FCV_or_PumpFlow, negated, instead of from the pump curve.
                      Ppump = -DP_FCV_or_PumpFlow(CurrentJctIndex, True)
                  End If

              Case 18 'jet pump
                  Ppump = JetPumpDP(CurrentJctIndex)
              Case Else
                  Ppump = 0
          End Select
          ' Each value is 1 or 2, naming which end of the current pipe touches that junction.
          CurrentPipeEnd = FindPipeEndpoint(CurrentPipeIndex, CurrentJctIndex) 'End at the junction
          NextPipeEnd = FindPipeEndpoint(CurrentPipeIndex, NextJctIndex) 'End at the next junction

          With PipeObj(CurrentPipeIndex)
              ' A pipe with ModelStatus 1 gets only the pressure at the end touching the current
              ' junction. The walk then stops without setting the far end or the next junction.
              If .ModelStatus = 1 Then
                  ' Status 8 becomes 9 when the walk heads toward pipe end 2 and 10 otherwise. A
                  ' later pass clears it to 0 and reports AtEnd only when it comes from the other
                  ' side: 10 clears on a pass from the start, 9 on a pass from the end.
                  If .SolutionStatus = 8 Then
                      'already been solved in the other direction
                      If NextPipeEnd = 2 Then
                          .SolutionStatus = 9
                      Else
                          .SolutionStatus = 10
                      End If
                  ElseIf .SolutionStatus = 10 And LegEnd = 1 Then
                      .SolutionStatus = 0
                      AtEnd = -1
                  ElseIf .SolutionStatus = 9 And LegEnd = 2 Then
                      .SolutionStatus = 0
                      AtEnd = -1
                  End If
                  'Assumption: Upstream density is approximately equal to
                  'the downstream density so we can assume spec gravity
                  'of the upstream end equals to the downstream end.
                  If CurrentPipeEnd = 2 Then
                      'Catch an overwrite at the tank.
                      'Care must be taken here, else the Tank'
                      'pressure at the end of the pipe will be 'spoiled
                      .OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag - DP_JctHydro(CurrentJctIndex)
                  Else
                      .OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag
                  End If

                  Exit Do
              End If
              ' Every pipe that gets past the ModelStatus check is cleared to status 0.
              .SolutionStatus = 0
          End With

          If Not CanFlowGoThroughJct(NextJctIndex) Then 'Next junction is a boundary condition
              ' A next junction with one leg ends this leg. Otherwise the branch taken depends on
              ' which end the walk started from.
              If JctObj(NextJctIndex).NumLegsAtJct = 1 Then 'The new junction is at the end of a leg
                  JctObj(NextJctIndex).SolutionStatus = 0

                  Select Case JctObj(CurrentJctIndex).JctType
                      Case 2 : j = PipeObj(CurrentPipeIndex).Number
                          TempValue = JctObj(CurrentJctIndex).PipeConnectedAt(j)
                          ' The tank pipe-end pressure adds the tank's hydrostatic term at the
                          ' slot that PipeConnectedAt maps this pipe's Number to.
                          PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag + JctObj(CurrentJctIndex).JTank.HydroPressAtPipe(TempValue)
                      Case 1, 4, 24 : j = PipeObj(CurrentPipeIndex).Number
                          ' The junction's elevation table is keyed by the pipe's Number, not its
                          ' array index. A connection 10 ft above the junction elevation lowers
                          ' the pipe-end pressure by 10 times the HToP factor.
                          PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag - HToP(CurrentPipeIndex, G, True, False) * (JctObj(CurrentJctIndex).PipeElevationFeet(j) - JctObj(CurrentJctIndex).JctElevation(1))
                      Case 16 'There is a pipe connected at the closed end of the dead end tee whose pressure may need to be transfered to the current pipe being solved at CurrentPipeEnd
                          If JctObj(CurrentJctIndex).NumOpenLegsAtJct = 1 Then 'The dead end tee
                              ' The first connected pipe with an empty PipeClosedBy supplies the
                              ' pressure. It is read at end 2 when the tee is that pipe's
                              ' downstream junction, and at end 1 otherwise.
                              pumpLineIndex = 0
                              For ii = 1 To JctObj(CurrentJctIndex).NumberOfPipes
                                  pumpLineIndex = JctObj(CurrentJctIndex).PipeIndex(ii)
                                  If pumpLineIndex > 0 Then
                                      If String.IsNullOrEmpty(PipeObj(pumpLineIndex).PipeClosedBy) Then
                                          Exit For
                                      End If
                                  End If
                              Next
                              If pumpLineIndex > 0 Then 'This pipe connected to the dead end tee has already been solved
                                  If PipeObj(pumpLineIndex).DownstreamJctIndex = CurrentJctIndex Then
                                      OutletPressure = PipeObj(pumpLineIndex).OutputPressureStag(2)
                                  Else
                                      OutletPressure = PipeObj(pumpLineIndex).OutputPressureStag(1)
                                  End If
                              End If
                              j = PipeObj(CurrentPipeIndex).Number
                              PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = OutletPressure - HToP(CurrentPipeIndex, G, True, False) * (JctObj(CurrentJctIndex).PipeElevationFeet(j) - JctObj(CurrentJctIndex).JctElevation(1))
                          Else 'The dead end tee was already solved
                              j = PipeObj(CurrentPipeIndex).Number
                              PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag - HToP(CurrentPipeIndex, G, True, False) * (JctObj(CurrentJctIndex).PipeElevationFeet(j) - JctObj(CurrentJctIndex).JctElevation(1))
                          End If
                      Case Else : If CurrentPipeEnd = 1 Then
                              PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag + Ppump - DP_JctHydro(CurrentJctIndex)
                          Else
                              PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag + Ppump
                          End If

                  End Select
                  'Set inlet pressure to the downstream return from the assumed outlet
                  'pressure using the equation of state
                  PipeObj(CurrentPipeIndex).OutputPressureStag(NextPipeEnd) = PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) + HToP(CurrentPipeIndex, G, True, True) * (PipeObj(CurrentPipeIndex).PipeElevationFeet(CurrentPipeEnd) - PipeObj(CurrentPipeIndex).PipeElevationFeet(NextPipeEnd))
                  If NextPipeEnd = 2 Then
                      'Catch an overwrite at the tank.
                      'Care must be taken here, else the Tank'
                      'pressure at the end of the pipe will
                      'be spoiled
                      JctObj(NextJctIndex).OutputPressureStag = PipeObj(CurrentPipeIndex).OutputPressureStag(NextPipeEnd)
                  Else
                      'Catch an overwrite at the tank.
                      'Care must be taken here, else the Tank'
                      'pressure at the end of the pipe will
                      'be spoiled
                      JctObj(NextJctIndex).OutputPressureStag = PipeObj(CurrentPipeIndex).OutputPressureStag(NextPipeEnd) - DP_JctHydro(NextJctIndex)
                  End If
                  ' Convection pipes start at ambient temperature, while other models carry the
                  ' junction temperature. Both pipe ends get the same value as a first guess, and
                  ' the next junction takes it too.
                  If PipeObj(CurrentPipeIndex).HeatTransferModel = HT.Convection Then
                      PipeObj(CurrentPipeIndex).OutputTemperatureStag(CurrentPipeEnd) = PipeObj(CurrentPipeIndex).AmbientTemperatureDegR
                  Else
                      PipeObj(CurrentPipeIndex).OutputTemperatureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputTemperatureStag
                  End If

                  PipeObj(CurrentPipeIndex).OutputTemperatureStag(NextPipeEnd) = PipeObj(CurrentPipeIndex).OutputTemperatureStag(CurrentPipeEnd)
                  JctObj(NextJctIndex).OutputTemperatureStag = PipeObj(CurrentPipeIndex).OutputTemperatureStag(NextPipeEnd)
              ElseIf LegEnd = 1 Then 'This leg is being solved from the start junction and 'the new junction is at the end of a 'dead end line
                  Select Case JctObj(CurrentJctIndex).JctType
                      Case 2 : j = PipeObj(CurrentPipeIndex).Number
                          TempValue = JctObj(CurrentJctIndex).PipeConnectedAt(j)
                          PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag + JctObj(CurrentJctIndex).JTank.HydroPressAtPipe(TempValue)
                      Case 1, 4, 24 : j = PipeObj(CurrentPipeIndex).Number
                          PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag - HToP(CurrentPipeIndex, G, True, False) * (JctObj(CurrentJctIndex).PipeElevationFeet(j) - JctObj(CurrentJctIndex).JctElevation(1))
                      Case 16 'There is a pipe connected at the closed end of the dead end tee whose pressure may need to be transfered to the current pipe being solved at CurrentPipeEnd
                          If JctObj(CurrentJctIndex).NumOpenLegsAtJct = 1 Then 'The dead end tee
                              pumpLineIndex = 0
                              For ii = 1 To JctObj(CurrentJctIndex).NumberOfPipes
                                  pumpLineIndex = JctObj(CurrentJctIndex).PipeIndex(ii)
                                  If pumpLineIndex > 0 Then
                                      If String.IsNullOrEmpty(PipeObj(pumpLineIndex).PipeClosedBy) Then
                                          Exit For
                                      End If
                                  End If
                              Next
                              If pumpLineIndex > 0 Then 'This pipe connected to the dead end tee has already been solved
                                  If PipeObj(pumpLineIndex).DownstreamJctIndex = CurrentJctIndex Then
                                      OutletPressure = PipeObj(pumpLineIndex).OutputPressureStag(2)
                                  Else
                                      OutletPressure = PipeObj(pumpLineIndex).OutputPressureStag(1)
                                  End If
                              End If
                              j = PipeObj(CurrentPipeIndex).Number
                              PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = OutletPressure - HToP(CurrentPipeIndex, G, True, False) * (JctObj(CurrentJctIndex).PipeElevationFeet(j) - JctObj(CurrentJctIndex).JctElevation(1))
                          Else 'The dead end tee was already solved
                              j = PipeObj(CurrentPipeIndex).Number
                              PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag - HToP(CurrentPipeIndex, G, True, False) * (JctObj(CurrentJctIndex).PipeElevationFeet(j) - JctObj(CurrentJctIndex).JctElevation(1))
                          End If
                      Case Else : If CurrentPipeEnd = 1 Then
                              PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag + Ppump - DP_JctHydro(CurrentJctIndex)
                          Else
                              PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag + Ppump
                          End If
                  End Select
                  'Set inlet pressure to the downstream return from the assumed outlet
                  'pressure using the equation of state
                  PipeObj(CurrentPipeIndex).OutputPressureStag(NextPipeEnd) = PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) + HToP(CurrentPipeIndex, G, True, True) * (PipeObj(CurrentPipeIndex).PipeElevationFeet(CurrentPipeEnd) - PipeObj(CurrentPipeIndex).PipeElevationFeet(NextPipeEnd))
                  If NextPipeEnd = 2 Then
                      'Catch an overwrite at the tank.
                      'Care must be taken here, else the Tank'
                      'pressure at the end of the pipe will
                      'be spoiled
                      JctObj(NextJctIndex).OutputPressureStag = PipeObj(CurrentPipeIndex).OutputPressureStag(NextPipeEnd)
                  Else
                      'Catch an overwrite at the tank.
                      'Care must be taken here, else the Tank'
                      'pressure at the end of the pipe will
                      '  be spoiled
                      JctObj(NextJctIndex).OutputPressureStag = PipeObj(CurrentPipeIndex).OutputPressureStag(NextPipeEnd) - DP_JctHydro(NextJctIndex)
                  End If
                  If PipeObj(CurrentPipeIndex).HeatTransferModel = HT.Convection Then
                      PipeObj(CurrentPipeIndex).OutputTemperatureStag(CurrentPipeEnd) = PipeObj(CurrentPipeIndex).AmbientTemperatureDegR
                  Else
                      PipeObj(CurrentPipeIndex).OutputTemperatureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputTemperatureStag
                  End If
                  PipeObj(CurrentPipeIndex).OutputTemperatureStag(NextPipeEnd) = PipeObj(CurrentPipeIndex).OutputTemperatureStag(CurrentPipeEnd)
                  JctObj(NextJctIndex).OutputTemperatureStag = PipeObj(CurrentPipeIndex).OutputTemperatureStag(NextPipeEnd)

                  'Added to catch 0-dim
                  With JctObj(NextJctIndex)
                      ' This is the same handshake for a two-pipe junction: status 9 when the
                      ' current pipe is its first pipe, 10 otherwise. Arriving again at a
                      ' status-10 junction clears it to 0 and reports AtEnd.
                      If .SolutionStatus = 8 And .NumberOfPipes = 2 Then
                          If .PipeIndex(1) = CurrentPipeIndex Then
                              .SolutionStatus = 9
                          Else
                              .SolutionStatus = 10
                          End If
                      ElseIf .SolutionStatus = 10 Then
                          If .PipeIndexSigned(1) < 0 Then
                              LastPipeIndex = .PipeIndex(1)
                          ElseIf .PipeIndexSigned(2) < 0 Then
                              LastPipeIndex = .PipeIndex(2)
                          End If
                          .SolutionStatus = 0
                          AtEnd = -1
                      End If
                  End With
              Else 'This leg is being solved from the end junction
                  ' When walking from the end, status 9 means the pass from the start already
                  ' reached this junction, so it is cleared and AtEnd is reported. For a two-pipe
                  ' junction still at 8, the new status records which side must come back to clear
                  ' it.
                  If JctObj(NextJctIndex).SolutionStatus = 9 Then
                      JctObj(NextJctIndex).SolutionStatus = 0
                      AtEnd = -1
                  ElseIf JctObj(NextJctIndex).SolutionStatus = 8 And JctObj(NextJctIndex).NumberOfPipes = 2 Then
                      'We are solving from the end so if NextJctIndex has pipe #2 connected then that means
                      'The CurrentPipeIndex will be getting solved from end "2" and NextJctIndex will be
                      'solved from end 1.
                      If JctObj(NextJctIndex).PipeIndex(2) = CurrentPipeIndex Then
                          JctObj(NextJctIndex).SolutionStatus = 10
                      Else
                          JctObj(NextJctIndex).SolutionStatus = 9
                      End If
                  End If
                  Select Case JctObj(CurrentJctIndex).JctType
                      Case 2 : j = PipeObj(CurrentPipeIndex).Number
                          TempValue = JctObj(CurrentJctIndex).PipeConnectedAt(j)
                          PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag + JctObj(CurrentJctIndex).JTank.HydroPressAtPipe(TempValue)
                      Case 1, 4, 24 : j = PipeObj(CurrentPipeIndex).Number
                          PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag - HToP(CurrentPipeIndex, G, True, False) * (JctObj(CurrentJctIndex).PipeElevationFeet(j) - JctObj(CurrentJctIndex).JctElevation(1))
                      Case 16 'There is a pipe connected at the closed end of the dead end tee whose pressure may need to be transfered to the current pipe being solved at CurrentPipeEnd
                          If JctObj(CurrentJctIndex).NumOpenLegsAtJct = 1 Then 'The dead end tee
                              pumpLineIndex = 0
                              For ii = 1 To JctObj(CurrentJctIndex).NumberOfPipes
                                  pumpLineIndex = JctObj(CurrentJctIndex).PipeIndex(ii)
                                  If pumpLineIndex > 0 Then
                                      If String.IsNullOrEmpty(PipeObj(pumpLineIndex).PipeClosedBy) Then
                                          Exit For
                                      End If
                                  End If
                              Next
                              If pumpLineIndex > 0 Then 'This pipe connected to the dead end tee has already been solved
                                  If PipeObj(pumpLineIndex).DownstreamJctIndex = CurrentJctIndex Then
                                      OutletPressure = PipeObj(pumpLineIndex).OutputPressureStag(2)
                                  Else
                                      OutletPressure = PipeObj(pumpLineIndex).OutputPressureStag(1)
                                  End If
                              End If
                              j = PipeObj(CurrentPipeIndex).Number
                              PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = OutletPressure - HToP(CurrentPipeIndex, G, True, False) * (JctObj(CurrentJctIndex).PipeElevationFeet(j) - JctObj(CurrentJctIndex).JctElevation(1))
                          Else 'The dead end tee was already solved
                              j = PipeObj(CurrentPipeIndex).Number
                              PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag - HToP(CurrentPipeIndex, G, True, False) * (JctObj(CurrentJctIndex).PipeElevationFeet(j) - JctObj(CurrentJctIndex).JctElevation(1))
                          End If
                      Case 28
                          j = PipeObj(CurrentPipeIndex).Number
                          TempValue = JctObj(CurrentJctIndex).PipeConnectedAt(j)
                          ' The weir is handled like the tank case, using the weir's hydrostatic
                          ' term. Only the walk from the leg end handles type 28.
                          PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag + JctObj(CurrentJctIndex).JWeir.HydroPressAtPipe(TempValue)
                      Case Else
                          If CurrentPipeEnd = 1 Then
                              ' On the walk from the leg end the pump rise is left out. Only end 1
                              ' removes the junction hydrostatic term.
                              PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag - DP_JctHydro(CurrentJctIndex)
                          Else
                              PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag
                          End If
                  End Select
                  'Set inlet pressure to the downstream return from the assumed outlet
                  'pressure using the equation of state
                  PipeObj(CurrentPipeIndex).OutputPressureStag(NextPipeEnd) = PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) + HToP(CurrentPipeIndex, G, True, True) * (PipeObj(CurrentPipeIndex).PipeElevationFeet(CurrentPipeEnd) - PipeObj(CurrentPipeIndex).PipeElevationFeet(NextPipeEnd))

                  If PipeObj(CurrentPipeIndex).HeatTransferModel = HT.Convection Then
                      PipeObj(CurrentPipeIndex).OutputTemperatureStag(CurrentPipeEnd) = PipeObj(CurrentPipeIndex).AmbientTemperatureDegR
                  Else
                      PipeObj(CurrentPipeIndex).OutputTemperatureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputTemperatureStag
                  End If

                  PipeObj(CurrentPipeIndex).OutputTemperatureStag(NextPipeEnd) = PipeObj(CurrentPipeIndex).OutputTemperatureStag(CurrentPipeEnd)
                  JctObj(NextJctIndex).OutputTemperatureStag = PipeObj(CurrentPipeIndex).OutputTemperatureStag(NextPipeEnd)

              End If
              'This condition exists when the downstream end of the pipe is the end of the leg and
              'is a cv junction downstream of the valve. Equations can not be assumed for the 
              'upstream junction other than knowing the valve pressure drop. If the downstream 
              'junction is hydrostatic, then there is no spcl condition solver applied
              If JctObj(NextJctIndex).SpecialConditionSolver = 1 Or JctObj(NextJctIndex).ModelStatus = 5 Or JctObj(NextJctIndex).GetJctState() = jctstatusEnum.jctstatusClosed Then
                  Exit Do
              End If

          ElseIf Not IsKnownPressure(NextJctIndex) Then 'The next junction is not a boundary condition.'
              Select Case JctObj(CurrentJctIndex).JctType
                  Case 2 : j = PipeObj(CurrentPipeIndex).Number
                      TempValue = JctObj(CurrentJctIndex).PipeConnectedAt(j)
                      PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag + JctObj(CurrentJctIndex).JTank.HydroPressAtPipe(TempValue)
                  Case 1, 4, 24 : j = PipeObj(CurrentPipeIndex).Number
                      ' Ppump is always zero for types 1, 4 and 24, because only types 17 and 18
                      ' set it. This line therefore gives the same result as the boundary branches
                      ' that leave Ppump out.
                      PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag + Ppump - HToP(CurrentPipeIndex, G, True, False) * (JctObj(CurrentJctIndex).PipeElevationFeet(j) - JctObj(CurrentJctIndex).JctElevation(1))
                  Case 16 'There is a pipe connected at the closed end of the dead end tee whose pressure may need to be transfered to the current pipe being solved at CurrentPipeEnd
                      If JctObj(CurrentJctIndex).NumOpenLegsAtJct = 1 Then 'The dead end tee
                          pumpLineIndex = 0
                          For ii = 1 To JctObj(CurrentJctIndex).NumberOfPipes
                              pumpLineIndex = JctObj(CurrentJctIndex).PipeIndex(ii)
                              If pumpLineIndex > 0 Then
                                  If String.IsNullOrEmpty(PipeObj(pumpLineIndex).PipeClosedBy) Then
                                      Exit For
                                  End If
                              End If
                          Next
                          If pumpLineIndex > 0 Then 'This pipe connected to the dead end tee has already been solved
                              If PipeObj(pumpLineIndex).DownstreamJctIndex = CurrentJctIndex Then
                                  OutletPressure = PipeObj(pumpLineIndex).OutputPressureStag(2)
                              Else
                                  OutletPressure = PipeObj(pumpLineIndex).OutputPressureStag(1)
                              End If
                          End If
                          j = PipeObj(CurrentPipeIndex).Number
                          PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = OutletPressure - HToP(CurrentPipeIndex, G, True, False) * (JctObj(CurrentJctIndex).PipeElevationFeet(j) - JctObj(CurrentJctIndex).JctElevation(1))
                      Else 'The dead end tee was already solved
                          j = PipeObj(CurrentPipeIndex).Number
                          PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputPressureStag - HToP(CurrentPipeIndex, G, True, False) * (JctObj(CurrentJctIndex).PipeElevationFeet(j) - JctObj(CurrentJctIndex).JctElevation(1))
                      End If
                  Case Else
                      ' DeltaP starts as the junction pressure. For a dead-end tee whose branch 3
                      ' is the current pipe and whose TYType is 2 or less,
                      ' UseStaticPressureAtDeadTee replaces it with pipe 1's pressure at this
                      ' junction less that pipe's dynamic pressure.
                      DeltaP = JctObj(CurrentJctIndex).OutputPressureStag

                      If UseStaticPressureAtDeadTee <> 0 Then 'Modified to prevent looping in dead tee case during initialization
                          If JctObj(CurrentJctIndex).JctType = 7 And JctObj(CurrentJctIndex).PipeIndex(3) = CurrentPipeIndex Then 'it is a deadend tee
                              If JctObj(CurrentJctIndex).JTeeWye.TYType <= 2 Then 'its a straight part
                                  j = JctObj(CurrentJctIndex).PipeIndex(1)
                                  With PipeObj(j)
                                      DistanceFeet = .OutputPressureStag(FindPipeEndpoint(j, CurrentJctIndex))
                                      DeltaP = DistanceFeet - DynPressureInPipe_Fathom(Abs(.OutputFlowPipe), j)
                                  End With
                              End If
                          End If
                      End If

                      ' Leaving at end 1 adds the pump rise and removes the junction hydrostatic
                      ' term, while leaving at end 2 subtracts the pump rise. With a junction
                      ' pressure of 100 and Ppump 20, end 1 starts at 120 minus DP_JctHydro and
                      ' end 2 starts at 80.
                      If CurrentPipeEnd = 1 Then
                          PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = DeltaP + Ppump - DP_JctHydro(CurrentJctIndex)
                      Else
                          PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) = DeltaP - Ppump
                      End If
              End Select
              'Set inlet pressure to the downstream return from the assumed outlet
              'pressure using the equation of state
              PipeObj(CurrentPipeIndex).OutputPressureStag(NextPipeEnd) = PipeObj(CurrentPipeIndex).OutputPressureStag(CurrentPipeEnd) + HToP(CurrentPipeIndex, G, True, True) * (PipeObj(CurrentPipeIndex).PipeElevationFeet(CurrentPipeEnd) - PipeObj(CurrentPipeIndex).PipeElevationFeet(NextPipeEnd))

              If PipeObj(CurrentPipeIndex).HeatTransferModel = HT.Convection Then
                  PipeObj(CurrentPipeIndex).OutputTemperatureStag(CurrentPipeEnd) = PipeObj(CurrentPipeIndex).AmbientTemperatureDegR
              Else
                  PipeObj(CurrentPipeIndex).OutputTemperatureStag(CurrentPipeEnd) = JctObj(CurrentJctIndex).OutputTemperatureStag
              End If

              PipeObj(CurrentPipeIndex).OutputTemperatureStag(NextPipeEnd) = PipeObj(CurrentPipeIndex).OutputTemperatureStag(CurrentPipeEnd)
              If (Not String.IsNullOrEmpty(PipeObj(CurrentPipeIndex).PipeClosedBy)) And (Not String.IsNullOrEmpty(JctObj(NextJctIndex).JctClosedBy)) Then
                  'Pipe is closed and so is the junction, then this junction will not be solved, set a temperature to the junction temperature so that pipes downstream can get solved
                  JctObj(NextJctIndex).OutputTemperatureStag = PipeObj(CurrentPipeIndex).OutputTemperatureStag(NextPipeEnd)
              End If

              ' And binds tighter than Or, so this test reads (pipe 2 with solver 3) or (pipe 3
              ' with solver 4). In either case the weir junction pressure is left as it was, and
              ' only the pipe ends are set.
              If JctObj(NextJctIndex).JctType = 27 And (JctObj(NextJctIndex).PipeIndex(2) = CurrentPipeIndex And JctObj(NextJctIndex).SpecialConditionSolver = 3 Or JctObj(NextJctIndex).PipeIndex(3) = CurrentPipeIndex And JctObj(NextJctIndex).SpecialConditionSolver = 4) Then 'weir explicit 0-dimension pipe
              Else
                  ' This is the inverse of the pipe-end step. The junction pressure is the
                  ' pipe-end pressure plus the HToP factor times the connection height above the
                  ' junction elevation.
                  JctObj(NextJctIndex).OutputPressureStag = PipeObj(CurrentPipeIndex).OutputPressureStag(NextPipeEnd) + HToP(CurrentPipeIndex, G, True, False) * (JctObj(NextJctIndex).PipeElevationFeet(PipeObj(CurrentPipeIndex).Number) - JctObj(NextJctIndex).JctElevation(1))

                  If (Not String.IsNullOrEmpty(PipeObj(CurrentPipeIndex).PipeClosedBy)) And (Not String.IsNullOrEmpty(JctObj(NextJctIndex).JctClosedBy)) Then
                      'Pipe is closed and so is the junction, then this junction will not be solved, set a temperature to the junction temperature so that pipes downstream can get solved
                      JctObj(NextJctIndex).OutputTemperatureStag = PipeObj(CurrentPipeIndex).OutputTemperatureStag(NextPipeEnd)
                  End If
                  ' Only the walk from the end, on reaching its final junction, can keep a nonzero
                  ' status or report AtEnd here. Every other junction reached on this path is
                  ' cleared to 0.
                  If LegEnd = 2 And NextJctIndex = LastJctEnd Then  'Make sure that if the last junction is already solved then "JctObj(NextJctIndex).SolutionStatus" changes to zero
                      If JctObj(NextJctIndex).SolutionStatus = 9 Then
                          JctObj(NextJctIndex).SolutionStatus = 0
                          AtEnd = -1
                      ElseIf JctObj(NextJctIndex).SolutionStatus = 8 And JctObj(NextJctIndex).NumberOfPipes = 2 Then
                          'We are solving from the end so if NextJctIndex has pipe #2 connected then that means
                          'The CurrentPipeIndex will be getting solved from end "2" and NextJctIndex will be
                          'solved from end 1.
                          If JctObj(NextJctIndex).PipeIndex(2) = CurrentPipeIndex Then
                              JctObj(NextJctIndex).SolutionStatus = 10
                          Else
                              JctObj(NextJctIndex).SolutionStatus = 9
                          End If
                      Else
                          JctObj(NextJctIndex).SolutionStatus = 0
                      End If
                  Else
                      JctObj(NextJctIndex).SolutionStatus = 0
                  End If
              End If
          End If


          'Set up the next pipe in the Leg and continue iterating
          CurrentJctIndex = NextJctIndex

          'Check to see if this is the last junction

          If (NextJctIndex <> LastJctEnd) Then
              ' At a two-pipe junction the other pipe continues the leg. Otherwise the first other
              ' pipe whose PipeInWhichLeg equals Leg is taken. If none is found, CurrentPipeIndex
              ' stays 0 and the loop ends.
              If JctObj(NextJctIndex).NumberOfPipes = 2 Then
                  'Take the next pipe in the leg
                  If JctObj(NextJctIndex).PipeIndex(1) = CurrentPipeIndex Then
                      CurrentPipeIndex = JctObj(NextJctIndex).PipeIndex(2)
                  Else
                      CurrentPipeIndex = JctObj(NextJctIndex).PipeIndex(1)
                  End If
              Else
                  'Step around in a circle and find the other pipe
                  'that is part of this leg.

                  StartingPipeIndex = CurrentPipeIndex
                  CurrentPipeIndex = 0
                  With JctObj(NextJctIndex)
                      For i = 1 To .NumberOfPipes
                          If .PipeIndex(i) <> StartingPipeIndex Then
                              If PipeObj(.PipeIndex(i)).PipeInWhichLeg = Leg Then
                                  CurrentPipeIndex = .PipeIndex(i)
                                  Exit For
                              End If
                          End If
                      Next
                  End With
              End If
          End If
      Loop Until (NextJctIndex = LastJctEnd) Or (CurrentPipeIndex = 0)

      'If CurrentPipeIndex = 0, then can't proceed--exit
      If CurrentPipeIndex = 0 Then
          AtEnd = -1
          'If this is the last pipe and it has already been solved, then exit
      ElseIf NextJctIndex = LastJctEnd Then
          If PipeObj(CurrentPipeIndex).SolutionStatus = 0 Then
              AtEnd = -1
          End If
      End If

  End Sub


End Module
