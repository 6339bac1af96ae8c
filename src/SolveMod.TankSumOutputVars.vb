' Fills result arrays for the tank summary output and works out where each valve summary row gets
' its value. GetTankSumOutputVars first decides, from the analysis type, Index and UseOutputFile,
' whether values come from solver memory (TimeStep -1) or from an output file at a given time
' step. It then picks the row range and, for each output type, a unit factor. For each row a
' helper returns either a positive junction index, meaning read the live JctObj tank data, or a
' value already read from a file, which is scaled only when it is above the lowest special flag.
' The valve routine follows the same contract and sets JctIndex to zero once it has placed a file
' value in TransValue.
Option Strict Off
Option Explicit On
Imports System.IO

Partial Module SolveMod

#Region "      Tanks and Valves Summary Output Variables        "
    
    ''' <summary>
    ''' Resolves one valve summary row to either a junction index for a memory read or a value from
    ''' a transient output file, returned through the ByRef JctIndex and TransValue. Index -1 marks
    ''' a multi-scenario row, whose junction, object index and file index all come from the
    ''' MSValveSumOutput entries for that row. Otherwise the sign of RowValveIndex is carried into
    ''' JctNum. For example, RowValveIndex(4) = -7 gives JctIndex 7 and JctNum equal to minus
    ''' junction 7's Number, and that JctNum is the tag passed to GetTransFileIndexFromTag.
    ''' </summary>
    Private Sub GetValveSumJctIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef RowValveIndex() As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, ByRef JctIndex As Integer, ByRef TransValue As Double)

        Dim JctNum As Integer
        Dim ObjIndex As Integer

        ' Zero selects TransOutFile, a positive value selects an entry of MSOutputTransFile, and
        ' -1 means no file is open to read from.
        Dim TransFileIndex As Integer
        Dim TransObjectType As TransObjTypeEnum

        If Index = -1 Then
            ' The stored junction index may be signed, so its absolute value is taken; the object
            ' index and the file come straight from the row's scenario entries.
            JctIndex = System.Math.Abs(MSValveSumOutput(OutputRow))
            ObjIndex = MSValveSumOutput.ObjTypeIndex(OutputRow)
            TransFileIndex = MSOutputTransFileIndex(MSValveSumOutput.MSOutScenIndex(OutputRow))
        ElseIf RowValveIndex(OutputRow) > 0 Then
            JctIndex = RowValveIndex(OutputRow)
            JctNum = JctObj(JctIndex).Number
        Else
            JctIndex = System.Math.Abs(RowValveIndex(OutputRow))
            JctNum = -JctObj(JctIndex).Number
        End If '     Data from Fathom transient file valves by name (only to trend a valve)

        ' A zero junction index leads to the no-data flag without any file or memory lookup.
        If JctIndex > 0 Then
            If GetDataFromTransientFile = True Then
                ' Only non-multi-scenario rows look up the file here; Index -1 rows already carry
                ' their file and object index from the multi-scenario table.
                If Index >= 0 Then
                    ' The current scenario's output file is tried first; if it exists but is
                    ' closed, the index drops to 0 so the main transient file is tried next.
                    TransFileIndex = GetCurrentScenarioTransOutFileIndex()
                    If TransFileIndex > 0 Then
                        If MSOutputTransFile(TransFileIndex).FileIsOpen Then
                            TransObjectType = TransObjTypeEnum.TransObjTypeValve
                            ObjIndex = GetTransFileIndexFromTag(TransFileIndex, TransObjectType, JctNum, 0)
                        Else
                            TransFileIndex = 0
                        End If
                    End If '       If the multi scenario object is set to a scenario that wasn't analyzed or is not valid open the current

                    ' Index 0 means TransOutFile; if that is also closed, -1 records that no file
                    ' can supply the value.
                    If TransFileIndex = 0 Then
                        If TransOutFile.FileIsOpen = True Then
                            TransFileIndex = 0
                            TransObjectType = TransObjTypeEnum.TransObjTypeValve
                            ObjIndex = GetTransFileIndexFromTag(TransFileIndex, TransObjectType, JctNum, 0)
                        Else
                            TransFileIndex = -1
                        End If
                    End If
                End If '       No output file is open

                ' The valve value is read at TimeStep from whichever file was chosen; -1 yields
                ' the no-data flag instead.
                If TransFileIndex = 0 Then
                    TransValue = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypeValve, ObjIndex, OutType, 0, TimeStep, "None", True, 0)
                ElseIf TransFileIndex > 0 Then
                    TransValue = MSOutputTransFile(TransFileIndex).GetSingleValue(TransObjTypeEnum.TransObjTypeValve, ObjIndex, OutType, 0, TimeStep, "None", True, 0)
                Else 'No files open to get value from
                    TransValue = GetSpecialOutputFlags(OUTPUT.noData, False)
                End If
                JctIndex = 0 ' don't read it in the next routine since we already have it in TransValue
            Else 'Data from Fathom memory (either a SS simulation or PS trending)
                ' On the memory path TransValue stays zero, and the caller reads the junction
                ' itself through JctIndex.
                TransValue = 0
                If Index = -1 Then
                    ' Multi-scenario rows switch to the junction index within the current
                    ' scenario; text-only outputs belonging to another scenario get -1, so no
                    ' memory value from the wrong scenario is shown.
                    JctIndex = System.Math.Abs(MSValveSumOutput.CurrentScenarioObjIndex(OutputRow))
                    If ValveSumOutputParams(OutType).TextOnlyOutput Then
                        If MSValveSumOutput.ScenIndex(OutputRow) <> ScenarioMgr.CurrentNumber Then
                            JctIndex = -1
                        End If
                    End If
                End If
            End If
        Else
            TransValue = GetSpecialOutputFlags(OUTPUT.noData, False)
            JctIndex = 0
        End If 'JctIndex > 0


    End Sub

    ''' <summary>
    ''' Fills TempArray for rows StartRow to EndRow with one tank output type, optionally converted
    ''' to Units. TimeStep -1 means read solver memory, while TimeStep &gt;= 0 means read that step
    ''' from an output file. Rows for which the helper returns no junction index take the file
    ''' value. Values that are not above the lowest special flag are copied unscaled, so flag values
    ''' pass through conversion unchanged.
    ''' </summary>
    Friend Sub GetTankSumOutputVars(ByRef NumDataObjs As Integer, ByRef RowTankIndex() As Integer, ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = -1, Optional ByRef UseOutputFile As Boolean = False)

        '---------------------------------------------------------------------------------------
        ' Fills array with tank results and sets units
        '---------------------------------------------------------------------------------------

        Dim tempUseOutputFile As Boolean
        Dim StartRow As Integer
        Dim EndRow As Integer
        Dim OutputRow As Integer
        ' Scale factor from the stored base unit to Units, set for each case below.
        Dim ConvValue As Single
        ' Outputs of the per-row helper: a positive JctIndex means read JctObj from memory,
        ' otherwise ValueFromOutFile already holds the row's value.
        Dim ValueFromOutFile As Double
        Dim JctIndex As Integer

        ' The mode decisions below work on a copy, so the caller's ByRef UseOutputFile is never
        ' changed.
        tempUseOutputFile = UseOutputFile

        ' Steady and TransientWH analyses have a single result set. With Index -1, all rows read
        ' step 0 of the file when a file is requested, and a single row always reads memory.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If Index = -1 Then '    Get all rows from the output
                If UseOutputFile = True Then
                    TimeStep = 0 '      Get data from the tank output file
                Else
                    TimeStep = -1 'Steady or transient WH and all rows, so get the current value from memory
                End If
            Else '                  Steady or transient WH and Tank Index (one row) so always use current value in memory
                tempUseOutputFile = False
                TimeStep = -1
            End If
        Else
            'Time step is zero so we're reading an output file, otherwise TimeStep is set and we get values from Output file (fthxx files for example)
            If TimeStep = -1 And tempUseOutputFile = True Then
                ' When a file is requested but no step is given, the step currently shown in the
                ' active window is used, either the visual report or the output window.
                If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then
                    TimeStep = FORMVisual.CurrentStep()
                Else
                    TimeStep = FORMOutput.CurrentStep()
                End If
            End If
            ' Any non-negative step, whether passed in or picked up above, forces a file read; for
            ' example, TimeStep 12 reads step 12 even if UseOutputFile was False.
            If TimeStep >= 0 Then
                tempUseOutputFile = True
            End If
        End If

        ' Index > 0 fills only that row, Index -1 covers every multi-scenario tank row, and 0 or
        ' other negatives cover rows 1 to NumDataObjs; for example, Index 3 writes only
        ' TempArray(3). TempArray must reach EndRow.
        If Index > 0 Then
            StartRow = Index
            EndRow = Index
        ElseIf Index = -1 Then
            StartRow = 1
            EndRow = MSTankSumOutput.NumItems
        Else
            StartRow = 1
            EndRow = NumDataObjs
        End If

        ' Without conversion the factor is 1; with conversion each case sets its own factor,
        ' except pressure and temperature, which call converters instead.
        If ConvertUnits = False Then ConvValue = 1

        Select Case OutType
            ' Memory rows with TankType 0 get no-data; other tanks use the initial liquid height
            ' in feet times the factor.
            Case OUTLEV
                If ConvertUnits Then ConvValue = Convert_From_Feet(Units)
                For OutputRow = StartRow To EndRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, OutputRow, RowTankIndex, OutType, TimeStep, tempUseOutputFile, JctIndex, ValueFromOutFile)

                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JTank.TankType = 0 Then 'Pipe data
                            TempArray(OutputRow) = GetSpecialOutputFlags(OUTPUT.noData, False)
                        Else
                            TempArray(OutputRow) = ConvValue * JctObj(JctIndex).JTank.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial)
                        End If
                    Else
                        If ValueFromOutFile > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                            TempArray(OutputRow) = ConvValue * ValueFromOutFile
                        Else
                            TempArray(OutputRow) = ValueFromOutFile
                        End If
                    End If
                Next OutputRow

            ' Liquid elevation is taken from memory for every tank type, with no TankType check.
            Case ELEV
                If ConvertUnits Then ConvValue = Convert_From_Feet(Units)
                For OutputRow = StartRow To EndRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, OutputRow, RowTankIndex, OutType, TimeStep, tempUseOutputFile, JctIndex, ValueFromOutFile)

                    If JctIndex > 0 Then
                        TempArray(OutputRow) = ConvValue * JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                    Else
                        If ValueFromOutFile > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                            TempArray(OutputRow) = ConvValue * ValueFromOutFile
                        Else
                            TempArray(OutputRow) = ValueFromOutFile
                        End If
                    End If
                Next OutputRow

            ' The memory value and file values above the flag threshold are both treated as psia
            ' and passed to ConvertPressure.
            Case PRESCOL
                For OutputRow = StartRow To EndRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, OutputRow, RowTankIndex, OutType, TimeStep, tempUseOutputFile, JctIndex, ValueFromOutFile)

                    If JctIndex > 0 Then
                        TempArray(OutputRow) = JctObj(JctIndex).JTank.SurfacePressureSolver
                        If ConvertUnits Then
                            TempArray(OutputRow) = ConvertPressure(TempArray(OutputRow), "psia", Units, -1)
                        End If
                    Else
                        If ValueFromOutFile > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                            TempArray(OutputRow) = ValueFromOutFile
                            If ConvertUnits Then
                                TempArray(OutputRow) = ConvertPressure(TempArray(OutputRow), "psia", Units, -1)
                            End If
                        Else
                            TempArray(OutputRow) = ValueFromOutFile
                        End If
                    End If
                Next OutputRow


            ' Both the memory and file paths pass an empty source unit string to
            ' ConvertTemperature.
            Case TEMPERATURE
                For OutputRow = StartRow To EndRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, OutputRow, RowTankIndex, OutType, TimeStep, tempUseOutputFile, JctIndex, ValueFromOutFile)

                    If JctIndex > 0 Then
                        TempArray(OutputRow) = JctObj(JctIndex).JTank.TemperatureSolver
                        If ConvertUnits Then
                            TempArray(OutputRow) = ConvertTemperature(TempArray(OutputRow), "", Units)
                        End If
                    Else
                        If ValueFromOutFile > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                            TempArray(OutputRow) = ValueFromOutFile
                            If ConvertUnits Then
                                TempArray(OutputRow) = ConvertTemperature(TempArray(OutputRow), "", Units)
                            End If

                        Else
                            TempArray(OutputRow) = ValueFromOutFile
                        End If
                    End If
                Next OutputRow

            ' Gas volume exists only for TankType 2; every other type reads as no-data from
            ' memory.
            Case TGAS
                If ConvertUnits Then ConvValue = Convert_From_Feet_Cubed(Units)
                For OutputRow = StartRow To EndRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, OutputRow, RowTankIndex, OutType, TimeStep, tempUseOutputFile, JctIndex, ValueFromOutFile)

                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JTank.TankType <> 2 Then
                            TempArray(OutputRow) = GetSpecialOutputFlags(OUTPUT.noData, False) 'Has to be a variable density tank

                        Else 'Has to be a variable density tank
                            TempArray(OutputRow) = ConvValue * JctObj(JctIndex).JTank.LastGasVolumeFt3
                        End If
                    Else
                        If ValueFromOutFile > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                            TempArray(OutputRow) = ConvValue * ValueFromOutFile
                        Else
                            TempArray(OutputRow) = ValueFromOutFile
                        End If
                    End If
                Next OutputRow


            ' Liquid volume comes from the last solved state in cubic feet; TankType 0 gives
            ' no-data.
            Case LIQVOL
                If ConvertUnits Then ConvValue = Convert_From_Feet_Cubed(Units)
                For OutputRow = StartRow To EndRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, OutputRow, RowTankIndex, OutType, TimeStep, tempUseOutputFile, JctIndex, ValueFromOutFile)

                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JTank.TankType = 0 Then
                            TempArray(OutputRow) = GetSpecialOutputFlags(OUTPUT.noData, False) 'Does not have a liquid volume (constant density gas tank)
                        Else
                            TempArray(OutputRow) = ConvValue * JctObj(JctIndex).JTank.LastLiquidVolumeFt3
                        End If
                    Else
                        If ValueFromOutFile > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                            TempArray(OutputRow) = ConvValue * ValueFromOutFile
                        Else
                            TempArray(OutputRow) = ValueFromOutFile
                        End If
                    End If
                Next OutputRow

            ' Mass is derived as last liquid volume times tank density; for example, 10 and 62.4
            ' give 624 before the lbm factor is applied.
            Case TOTALMASS
                If ConvertUnits Then ConvValue = Convert_From_lbm(Units)
                For OutputRow = StartRow To EndRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, OutputRow, RowTankIndex, OutType, TimeStep, tempUseOutputFile, JctIndex, ValueFromOutFile)

                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JTank.TankType = 0 Then
                            TempArray(OutputRow) = GetSpecialOutputFlags(OUTPUT.noData, False) 'Does not have a liquid density (constant density gas tank)
                        Else
                            With JctObj(JctIndex).JTank
                                TempArray(OutputRow) = ConvValue * .LastLiquidVolumeFt3 * .TankDensity
                            End With
                        End If
                    Else
                        If ValueFromOutFile > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                            TempArray(OutputRow) = ConvValue * ValueFromOutFile
                        Else
                            TempArray(OutputRow) = ValueFromOutFile
                        End If
                    End If
                Next OutputRow


            ' Inert gas mass only gets a value from the output file; every memory row ends as
            ' no-data whatever its TankType.
            Case TOTALINERTGAS
                If ConvertUnits Then ConvValue = Convert_From_lbm(Units)
                For OutputRow = StartRow To EndRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, OutputRow, RowTankIndex, OutType, TimeStep, tempUseOutputFile, JctIndex, ValueFromOutFile)

                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JTank.TankType = 0 Then
                            TempArray(OutputRow) = GetSpecialOutputFlags(OUTPUT.noData, False) 'Does not have a liquid density (constant density gas tank)
                        Else
                            ' Memory holds no inert gas mass, so no stale value is left in the row.
                            TempArray(OutputRow) = GetSpecialOutputFlags(OUTPUT.noData, False)
                        End If
                    Else
                        If ValueFromOutFile > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                            TempArray(OutputRow) = ConvValue * ValueFromOutFile
                        Else
                            TempArray(OutputRow) = ValueFromOutFile
                        End If
                    End If
                Next OutputRow

            ' The volumetric imbalance from FlowImbalance is negated for memory rows, while file
            ' values are only scaled; for example, an imbalance of 2 with factor 1 is stored as
            ' -2.
            Case IMBALANCEFLOW
                If ConvertUnits Then ConvValue = Convert_From_CFS(Units)
                For OutputRow = StartRow To EndRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, OutputRow, RowTankIndex, OutType, TimeStep, tempUseOutputFile, JctIndex, ValueFromOutFile)

                    If JctIndex > 0 Then
                        TempArray(OutputRow) = -ConvValue * FlowImbalance(JctIndex, VOLUME, False)
                    Else
                        If ValueFromOutFile > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                            TempArray(OutputRow) = ConvValue * ValueFromOutFile
                        Else
                            TempArray(OutputRow) = ValueFromOutFile
                        End If
                    End If
                Next OutputRow

            ' The mass imbalance follows the same sign rule as the volumetric case, with the lbm/s
            ' factor.
            Case IMBMDOT
                If ConvertUnits Then ConvValue = Convert_from_lbm_s(Units, -1)
                For OutputRow = StartRow To EndRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, OutputRow, RowTankIndex, OutType, TimeStep, tempUseOutputFile, JctIndex, ValueFromOutFile)

                    If JctIndex > 0 Then
                        TempArray(OutputRow) = -ConvValue * FlowImbalance(JctIndex, MASS, False)
                    Else
                        If ValueFromOutFile > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                            ' In multi-scenario display, a file value from a scenario other than
                            ' the current one becomes no-data when IsStdNormFlow(Units) is true;
                            ' other units are scaled as usual.
                            If OutputData.MultiScenDisplay = 1 Then
                                'Don't convert stdNorm the scenario doesn't match
                                If MSOutputScenarioIndex(MSTankSumOutput.MSOutScenIndex(OutputRow)) <> ScenarioMgr.CurrentNumber Then
                                    If IsStdNormFlow(Units) Then
                                        TempArray(OutputRow) = GetSpecialOutputFlags(OUTPUT.noData, False)
                                    Else
                                        TempArray(OutputRow) = ConvValue * ValueFromOutFile
                                    End If
                                Else
                                    TempArray(OutputRow) = ConvValue * ValueFromOutFile
                                End If
                            Else
                                TempArray(OutputRow) = ConvValue * ValueFromOutFile
                            End If
                        Else
                            TempArray(OutputRow) = ValueFromOutFile
                        End If
                    End If
                Next OutputRow

                '--------------------------------------------------------------------------------------------------------------
            Case TANKTOTALVOLUME
                If ConvertUnits Then ConvValue = Convert_From_Feet_Cubed(Units)
                Dim PrevStepVolumeFromOutputFileByIndex() As Double
                ' Only a transient XTS memory read of a non-zero step, on a range other than the
                ' multi-scenario rows, fetches junction output 56 into an array indexed by
                ' junction; otherwise the array stays Nothing.
                If Not tempUseOutputFile And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) And TimeStep <> 0 And Index >= 0 Then
                    'These are Transient vectors but the user changed to a steady state result
                    'In this case we need the tank volume at the previous time step, since the solver holds the current
                    'and we need to add the two together to get the total volume in the model at the current step

                    ReDim PrevStepVolumeFromOutputFileByIndex(MaxJctIndex)
                    GetJctOutputVars(PrevStepVolumeFromOutputFileByIndex, 56, "", Index, False, -1, False, 3, True)

                End If
                For OutputRow = StartRow To EndRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, OutputRow, RowTankIndex, OutType, TimeStep, tempUseOutputFile, JctIndex, ValueFromOutFile)

                    ' Steady analyses give no-data for every row, and step 0 reads as zero.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(OutputRow) = GetSpecialOutputFlags(OUTPUT.noData, False)
                    Else
                        If TimeStep = 0 Then
                            TempArray(OutputRow) = 0.0#
                        ElseIf JctIndex > 0 Then
                            ' Memory rows with no fetched array get the no-data flag.
                            If PrevStepVolumeFromOutputFileByIndex Is Nothing Then
                                TempArray(OutputRow) = GetSpecialOutputFlags(OUTPUT.noData, False)
                            ElseIf TempArray(OutputRow) > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                                TempArray(OutputRow) = ConvValue * PrevStepVolumeFromOutputFileByIndex(JctIndex) 'Add the previous time step volume to the tank volume at this time step
                            End If
                        Else
                            If ValueFromOutFile > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                                TempArray(OutputRow) = ConvValue * ValueFromOutFile
                            Else
                                TempArray(OutputRow) = ValueFromOutFile
                            End If
                        End If
                    End If
                Next OutputRow

                '--------------------------------------------------------------------------------------------------------------
            Case BulkTotalMassIndex
                ' Follows the same pattern as total volume, using junction output 55 for the array
                ' and the lbm factor.
                If ConvertUnits Then ConvValue = Convert_From_lbm(Units)
                '----Declare array to store PrevStepMass at JctIndex

                Dim PrevStepMassFromOutputFileByIndex() As Double
                If Not tempUseOutputFile And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) And TimeStep <> 0 And Index >= 0 Then
                    ReDim PrevStepMassFromOutputFileByIndex(MaxJctIndex)
                    GetJctOutputVars(PrevStepMassFromOutputFileByIndex, 55, "", Index, False, -1, False, 3, True)
                End If
                For OutputRow = StartRow To EndRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, OutputRow, RowTankIndex, OutType, TimeStep, tempUseOutputFile, JctIndex, ValueFromOutFile)

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(OutputRow) = GetSpecialOutputFlags(OUTPUT.noData, False)
                    Else
                        If TimeStep = 0 Then
                            TempArray(OutputRow) = 0.0#
                        ElseIf JctIndex > 0 Then
                            If PrevStepMassFromOutputFileByIndex Is Nothing Then
                                TempArray(OutputRow) = GetSpecialOutputFlags(OUTPUT.noData, False)
                            ElseIf TempArray(OutputRow) > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                                TempArray(OutputRow) = ConvValue * PrevStepMassFromOutputFileByIndex(JctIndex)
                            End If
                        Else
                            If ValueFromOutFile > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                                TempArray(OutputRow) = ConvValue * ValueFromOutFile
                            Else
                                TempArray(OutputRow) = ValueFromOutFile
                            End If
                        End If
                    End If
                Next OutputRow

            ' For TankType 2, KnownHeatAndVolume thermodynamics report TransientVolume and all
            ' others the solver's initial tank volume; other tank types give no-data.
            Case TANKVOL
                If ConvertUnits Then ConvValue = Convert_From_Feet_Cubed(Units)
                For OutputRow = StartRow To EndRow
                    GetTankSumJctIndexOrValueFromOutFile(Index, OutputRow, RowTankIndex, OutType, TimeStep, tempUseOutputFile, JctIndex, ValueFromOutFile)

                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JTank.TankType <> 2 Then
                            TempArray(OutputRow) = GetSpecialOutputFlags(OUTPUT.noData, False)
                        Else
                            If JctObj(JctIndex).JTank.FiniteTankThermodynamics = Tank.FiniteTankThermodynamicType.KnownHeatAndVolume Then
                                TempArray(OutputRow) = ConvValue * JctObj(JctIndex).JTank.TransientVolume
                            Else
                                TempArray(OutputRow) = ConvValue * JctObj(JctIndex).JTank.InitialTankVolumeSolver
                            End If
                        End If
                    Else
                        If ValueFromOutFile > GetSpecialOutputFlags(OUTPUT.lowestFlag, True) Then
                            TempArray(OutputRow) = ConvValue * ValueFromOutFile
                        Else
                            TempArray(OutputRow) = ValueFromOutFile
                        End If
                    End If
                Next OutputRow

            ' Unsupported output types fill the whole range with no-data without calling the row
            ' helper.
            Case Else
                For OutputRow = StartRow To EndRow
                    TempArray(OutputRow) = GetSpecialOutputFlags(OUTPUT.noData, False)
                Next OutputRow

        End Select

    End Sub

#End Region
    
End Module
