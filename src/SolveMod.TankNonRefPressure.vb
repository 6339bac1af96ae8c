Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic


Partial Module SolveMod

    'VARIABLES FOR TANK OBJECT

    ''' <summary>
    ''' Sets the starting tank level from pipe pressure, or the surface pressure from the level, for
    ''' each tank not held at a reference pressure. A LocalJctIndex above 0 limits this to that one
    ''' junction; 0 runs junctions 1 to MaxJctIndex.
    ''' </summary>
    Private Sub UpdateTankNonRefPressure(Optional ByRef LocalJctIndex As Integer = 0, Optional ByVal IgnoreSolverError As Boolean = False)
        'Update tank pressure and elevation based on liquid level.  

        Dim BackFlowPipeIndexLast As Integer 'Index of the pipe with the backflow (negative flow)
        Dim PipeIndexFirstFound As Integer 'Initially, index of first found pipe
        Dim LastVerticalElevation As Double
        Dim ii As Integer
        'Temp variable used for solutions
        Dim TempN As Single
        Dim JctLoopStart As Integer
        Dim JctLoopFinal As Integer
        Dim JctIndex As Integer
        Dim CapJctIndex As Integer

        'Update tank pressure and elevation based on liquid level
        If LocalJctIndex > 0 Then
            JctLoopStart = LocalJctIndex
            JctLoopFinal = LocalJctIndex
        Else
            JctLoopStart = 1
            JctLoopFinal = MaxJctIndex
        End If

        For JctIndex = JctLoopStart To JctLoopFinal
            If JctObj(JctIndex).JctType = JunctionEnum.TANK Then
                With JctObj(JctIndex).JTank
                    If (.IsReferencePressure = False) Then
                        'If tank is non-reference pressure type, adjust pressures for liquid level
                        BackFlowPipeIndexLast = JctObj(JctIndex).PipeIndex(1) 'first pipe; lowest level will be updated below
                        PipeIndexFirstFound = BackFlowPipeIndexLast
                        'Loop below searches all pipes and finds the lowest one
                        LastVerticalElevation = CDbl(.PipeElevFt(1, -1, False))
                        ' The strict "<" keeps the earlier pipe on ties. The comparison is against
                        ' the lowest elevation found so far.
                        For ii = 2 To JctObj(JctIndex).NumberOfPipes
                            If .PipeElevFt(ii, -1, False) < LastVerticalElevation Then
                                BackFlowPipeIndexLast = JctObj(JctIndex).PipeIndex(ii)
                                PipeIndexFirstFound = JctObj(JctIndex).PipeIndex(ii)
                                LastVerticalElevation = CDbl(.PipeElevFt(ii, -1, False))
                            End If
                        Next ii
                        BackFlowPipeIndexLast = PipeIndexFirstFound
                        ' The pressure is read at the pipe end that meets this tank.
                        CapJctIndex = FindPipeEndpoint(BackFlowPipeIndexLast, JctIndex)
                        Select Case .KnownParametersInitially
                            Case TankPressureParamInitiallyEnum.KNOWN_LIQ_ELEV
                                TempN = CSng((PipeObj(BackFlowPipeIndexLast).OutputPressureStag(CapJctIndex) - .SurfacePressureSolver) * PToH(BackFlowPipeIndexLast, G))
                                ' A negative head means the pipe pressure is below the tank
                                ' surface pressure. The density step scales the head, e.g. 10 ft
                                ' with pipe rho 62.4 and tank 50 gives 10 + 10*12.4/62.4, about
                                ' 11.99 ft.
                                If (TempN >= 0) Then
                                    'Adjust for density
                                    TempN = TempN + TempN * (PipeObj(BackFlowPipeIndexLast).rho - .TankDensity) / PipeObj(BackFlowPipeIndexLast).rho
                                    'TempN is now the depth to the surface in ft
                                    'Convert depth to tank elevation
                                    .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) = TempN + LastVerticalElevation
                                    'Have new water surface elevation, now find height and volume
                                    .LiquidHeightFt(LiqLevelEnum.LiqLevelInitial) = CSng(.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) - .BottomTankElevationFt)
                                    ' The hydro level starts equal to the initial level.
                                    .LiquidElevationFt(LiqLevelEnum.LiqLevelHydro) = .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                                    .LiquidHeightFt(LiqLevelEnum.LiqLevelHydro) = .LiquidHeightFt(LiqLevelEnum.LiqLevelInitial)
                                    If .UseTankVolumeData = TankVolumeDataEnum.TANK_USE_FIXED_AREA Then
                                        .LastLiquidVolumeFt3 = .TankAreaFt2 * .LiquidHeightFt(LiqLevelEnum.LiqLevelInitial)
                                    Else
                                        .LastLiquidVolumeFt3 = (.TankVolumeData.GetInterpolatedValueSolverUnits(.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial), 1, True, 0, False, False, False))
                                    End If
                                    ' The volume is clamped so that a level below the tank bottom
                                    ' or the table range cannot give a negative volume.
                                    If .LastLiquidVolumeFt3 < 0 Then .LastLiquidVolumeFt3 = 0
                                    JctObj(JctIndex).OutputPressureStag = .SurfacePressureSolver
                                    .UpdatePipeDepthData(False)
                                Else
                                    'Error: tank level is too low; move tank level up to the pipe level with lowest level
                                    If IgnoreSolverError = False Then
                                        SolverError = SolverErrorEnum.TANK_LIQUIDLEVEL_ERROR
                                    End If
                                    JctObj(JctIndex).OutputPressureStag = .SurfacePressureSolver
                                    ' On error the level drops to the lowest pipe, but the height
                                    ' and volume keep their old values.
                                    .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) = LastVerticalElevation
                                End If
                            Case TankPressureParamInitiallyEnum.KNOWN_PRESSURE
                                'Compute tank depth and elevation based on pressure, then set TankVolumeFt3
                                TempN = CSng(.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) - LastVerticalElevation)
                                'Adjust elevation for density
                                TempN = TempN + TempN * (.TankDensity - PipeObj(BackFlowPipeIndexLast).rho) / PipeObj(BackFlowPipeIndexLast).rho
                                'Now convert ft TempN to psi: .TankSurfacePressure
                                'HToP has information about units, so must use it to convert depth to pressure
                                TempN = TempN * HToP(BackFlowPipeIndexLast, G, True, False)
                                .SurfacePressureSolver = CSng(PipeObj(BackFlowPipeIndexLast).OutputPressureStag(CapJctIndex) - TempN)
                                .SurfacePressureSolverPreviousTime = .SurfacePressureSolver
                                ' Only constant-volume tanks flag a negative surface pressure,
                                ' even when IgnoreSolverError is set. On that error the junction
                                ' pressure is left unchanged.
                                If (.SurfacePressureSolver < 0) And (.TankType = TTankType.CONSTANT_VOLUME) Then
                                    'Error in pressure
                                    SolverError = SolverErrorEnum.TANK_SURFACEPRESSURE_ERROR
                                Else
                                    JctObj(JctIndex).OutputPressureStag = .SurfacePressureSolver
                                End If
                        End Select
                    End If
                End With
            End If
        Next JctIndex

    End Sub

End Module
