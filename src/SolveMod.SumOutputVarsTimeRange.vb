' Collects pump, valve and heat-exchanger output values across transient time steps and finds
' their extremes, and decides during solving whether check, relief or control valves must change
' state. The time-range routines step from a start to a stop step by TransientControl.Frequency,
' call the per-step Get...SumOutputVars routine, and copy each returned column into an [object,
' time step] array. GetMaxMin2D then scans such an array with the same stride and labels extremes
' with FORMOutput.CurrentTimeText. The valve checks read current solver results from JctObj,
' PipeObj and SolverLegObj, return True when a change is needed, and pass pressures, flags and
' causes back through ByRef arguments.
Option Strict Off
Option Explicit On

Imports DevExpress.Utils.Frames
Imports DevExpress.XtraBars
Imports System.Math
Imports Microsoft.VisualBasic
Partial Module SolveMod

    ''*******************************************************************
    ''
    ''PURPOSE:  Find location of Maximum and Minimum value of a component
    ''          parameter array over time.
    ''
    ''PARAMETER LIST:
    ''ARGUMENT            TYPE               I/O             DESCRIPTION
    ''TempArray2D         Double() (2D)       I       Array containing values of each
    ''                                               component parameter at each time
    ''ObjType             objtypesEnum        I       Component type
    ''Index               Integer             I       Component Index for a single component,
    ''                                               index=0 for all components in a class,
    ''                                               i.e. for Pipes, Junctions, etc.
    ''timeStepStart       Integer             I       Step to start looking for max-min parmiters
    ''timeStepStop        Integer             I       Last step to consider for max-min parameters
    ''MaxVal              Double              O       Maximum value found
    ''MinVal              Double              O       Minimum value found
    ''MaxValTime          String              O       Time at which Maximum Value is obtained
    ''MinValTime          String              O       Time at which Minimum Value is obtained
    ''
    Friend Sub GetMaxMin2D(ByRef TempArray2D(,) As Double, ByRef ObjType As objtypesEnum, ByRef Index As Integer, Optional ByRef MaxVal As Double = 0, Optional ByRef MinVal As Double = 0, Optional ByRef MaxValTime As String = "", Optional ByRef MinValTime As String = "", Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
        Dim BeginIndex, EndIndex As Integer
        Dim t, i As Integer

        ' The step bounds are ByRef, so the defaults chosen here (0 and TotalTimeSteps) and the
        ' clamp below are written back into the caller's variables.
        If timeStepStart = -1 Then
            timeStepStart = 0
        End If

        If TimeStepStop = -1 Then
            TimeStepStop = TransientControl.TotalTimeSteps
        End If

        ' A stop before the start is raised to the start, so the scan covers the single start
        ' column rather than nothing.
        If TimeStepStop < timeStepStart Then
            TimeStepStop = timeStepStart
        End If

        ' Any positive Index narrows the scan to that one row. Otherwise the object type picks
        ' rows 1 through the count for that class. Types without a case, or with an empty case,
        ' leave both bounds at zero.
        If Index > 0 Then 'Passed a component index
            BeginIndex = Index
            EndIndex = Index
        Else
            ' Pipes and junctions take their upper bound from the maximum index. The summary
            ' classes take it from fixed entries of NumberOfComponentTypes.
            Select Case ObjType
                Case objtypesEnum.objtypePipe
                    BeginIndex = 1
                    EndIndex = MaxPipeIndex
                Case objtypesEnum.objtypeJct
                    BeginIndex = 1
                    EndIndex = MaxJctIndex
                Case objtypesEnum.objtypeTankSummary
                    BeginIndex = 1
                    EndIndex = NumberOfComponentTypes(2)
                Case objtypesEnum.objtypePumpSummary
                    BeginIndex = 1
                    EndIndex = NumberOfComponentTypes(17)
                Case objtypesEnum.objtypeValveSummary
                    BeginIndex = 1
                    EndIndex = NumberOfComponentTypes(8)
                Case objtypesEnum.objtypeHexSummary
                    BeginIndex = 1
                    EndIndex = NumberOfComponentTypes(15)
                Case objtypesEnum.objtypeCostReport
                Case 25
            End Select
        End If
        ' Both extremes are seeded from the first row at the start step, so if nothing later is
        ' larger or smaller, the start time is reported for both. The strict comparisons below
        ' keep the earliest time on ties.
        MaxVal = TempArray2D(BeginIndex, timeStepStart)
        MinVal = TempArray2D(BeginIndex, timeStepStart)
        MaxValTime = FORMOutput.CurrentTimeText(timeStepStart, False)
        MinValTime = MaxValTime
        ' The stride matches the one used when the time-range arrays are filled, so with the same
        ' start only filled columns are read. Example: start 0, Frequency 5 and stop 12 visit
        ' columns 0, 5 and 10; column 12 is never examined.
        For t = timeStepStart To TimeStepStop Step TransientControl.Frequency
            If Index = 0 Then
                ' With all components, every row in the class range is compared at each visited
                ' step. The time text is refreshed only when a new extreme is found.
                For i = BeginIndex To EndIndex
                    If TempArray2D(i, t) > MaxVal Then
                        MaxVal = TempArray2D(i, t)
                        MaxValTime = FORMOutput.CurrentTimeText(t, False)
                    End If

                    If TempArray2D(i, t) < MinVal Then
                        MinVal = TempArray2D(i, t)
                        MinValTime = FORMOutput.CurrentTimeText(t, False)
                    End If
                Next i
            Else
                ' For a single component only row Index is compared, so BeginIndex serves only to
                ' seed the extremes.
                If TempArray2D(Index, t) > MaxVal Then
                    MaxVal = TempArray2D(Index, t)
                    MaxValTime = FORMOutput.CurrentTimeText(t, False)
                End If

                If TempArray2D(Index, t) < MinVal Then
                    MinVal = TempArray2D(Index, t)
                    MinValTime = FORMOutput.CurrentTimeText(t, False)
                End If
            End If
        Next t
    End Sub
    Private Sub dbgPrintEqns()
        Dim IEqn As Integer
        For IEqn = 1 To NEQNS
        Next IEqn
    End Sub
    ''*******************************************************************************************************
    ''
    ''Purpose:    Get Single Output Var over time range for all pumps
    ''
    ''------------------------------------------------------------------------------------------------
    '' ARGUMENT              TYPE           I/O	DESCRIPTION
    ''NumDataObjs             Integer         I     Number of data objects (pumps)
    ''RowPumpIndex()          Integer()        O       Holds pump indexes stored in each row of pump array
    ''TempArray2D (,)         Double(,)         O       Array to store values from all time steps
    ''OutType                pumpsumOutputEnum    I/O   Holds output var type to retrieve output var values for
    ''Units                   String           I       Units to convert value to
    ''Index                   Integer          I       Index of element to get values for (0 for all)
    ''ConvertUnits            Boolean          I       Value to determine if units should be converted
    ''
    Private Sub GetPumpSumOutputVarsTimeRange(ByRef NumDataObjs As Integer, ByRef RowPumpIndex() As Integer, ByRef TempArray2D(,) As Double, ByRef OutType As pumpsumOutputEnum, ByRef Units As String, ByRef Index As Integer, ByRef ViscDataExist As Boolean, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
        Dim TempArray() As Double
        Dim ColIndex, RowIndex As Integer

        ' The same defaulting and clamping of the ByRef step bounds is done here, so the array
        ' width below always covers the stop step.
        If timeStepStart = -1 Then
            timeStepStart = 0
        End If

        If TimeStepStop = -1 Then
            TimeStepStop = TransientControl.TotalTimeSteps
        End If

        If TimeStepStop < timeStepStart Then
            TimeStepStop = timeStepStart
        End If

        ' Both arrays are reallocated and cleared on every call. Rows run 0..NumDataObjs, or
        ' 0..Index for one pump so that row Index exists, and columns run 0..TimeStepStop. Row 0,
        ' columns before timeStepStart and columns off the Frequency stride stay zero.
        If Index = 0 Then
            ReDim TempArray(NumDataObjs)
            ReDim TempArray2D(NumDataObjs, TimeStepStop)
        Else
            ReDim TempArray(Index)
            ReDim TempArray2D(Index, TimeStepStop)
        End If

        ' Each visited step fetches one column of values into TempArray, then copies it into that
        ' step's column of TempArray2D. With a single pump, only row Index is copied.
        For ColIndex = timeStepStart To TimeStepStop Step TransientControl.Frequency
            GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, TempArray, OutType, Units, Index, ViscDataExist, ConvertUnits, ColIndex, False)

            If Index = 0 Then
                For RowIndex = 1 To NumDataObjs
                    TempArray2D(RowIndex, ColIndex) = TempArray(RowIndex)
                Next RowIndex
            Else
                TempArray2D(Index, ColIndex) = TempArray(Index)
            End If
        Next ColIndex
    End Sub

    ''*******************************************************************
    ''
    ''PURPOSE:  Gets a single output values for a single pump at all time steps
    ''
    Friend Sub GetPumpOutputVarsTimeRangeSinglePump(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef ViscDataExist As Boolean = False)
        Dim TimeIndex As Integer
        ' Only element 1 of this buffer is read back after each call.
        Dim TempArray(MaxJctIndex) As Double
        Dim RowPumpIndex(1) As Integer
        Dim VarType As pumpsumOutputEnum

        ' NumTimeSteps is handed back so the caller knows the upper bound of ValuesOverTime, which
        ' is sized 0..TotalTimeSteps. Slots between Frequency strides stay zero.
        NumTimeSteps = TransientControl.TotalTimeSteps
        ReDim ValuesOverTime(NumTimeSteps)
        ' A one-row index table maps row 1 to the requested pump, so each call below asks for a
        ' single object, and its value is read from TempArray(1).
        RowPumpIndex(1) = ObjIndex

        For TimeIndex = 0 To NumTimeSteps Step TransientControl.Frequency
            ' OutType is an Integer, but the callee takes a pumpsumOutputEnum by reference. The
            ' value therefore goes through VarType and is copied back after each call, so any
            ' change the callee makes reaches the caller.
            VarType = OutType
            GetPumpSumOutputVars(1, RowPumpIndex, TempArray, VarType, Units, 1, ViscDataExist, ConvertUnits, TimeIndex, True)
            OutType = VarType
            ValuesOverTime(TimeIndex) = TempArray(1)
        Next TimeIndex
    End Sub

    ''*******************************************************************************************************
    ''
    ''Purpose:    Get Valve Output Var over time range for all valves
    ''
    ''------------------------------------------------------------------------------------------------
    '' ARGUMENT               TYPE         I/O        DESCRIPTION
    ''NumDataObjs             Integer       I         Number of data objects (valves)
    ''RowValveIndex()         Integer()     O         Holds valve indexes stored in each row of valve array
    ''TempArray2D (,)         Double(,)     O         Hold values
    ''OutType                 Integer       I         Output var type to get values for
    ''Units                   String        I         Units to convert value to
    ''
    Private Sub GetValveSumOutputVarsTimeRange(ByRef NumDataObjs As Integer, ByRef RowValveIndex() As Integer, ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
        Dim TempArray() As Double
        Dim ColIndex, RowIndex As Integer

        ' The step bounds are defaulted and clamped as in the pump routine, and the normalized
        ' values are returned to the caller through ByRef.
        If timeStepStart = -1 Then
            timeStepStart = 0
        End If

        If TimeStepStop = -1 Then
            TimeStepStop = TransientControl.TotalTimeSteps
        End If

        If TimeStepStop < timeStepStart Then
            TimeStepStop = timeStepStart
        End If

        ' Rows 0..NumDataObjs, or 0..Index for one valve, and columns 0..TimeStepStop are freshly
        ' allocated. Only stride columns from timeStepStart onward get filled.
        If Index = 0 Then
            ReDim TempArray(NumDataObjs)
            ReDim TempArray2D(NumDataObjs, TimeStepStop)
        Else
            ReDim TempArray(Index)
            ReDim TempArray2D(Index, TimeStepStop)
        End If

        ' Index is passed through, so the per-step call and the copy below both work on all rows
        ' or on row Index alone.
        For ColIndex = timeStepStart To TimeStepStop Step TransientControl.Frequency
            GetValveSumOutputVars(NumDataObjs, RowValveIndex, TempArray, OutType, Units, Index, ConvertUnits, ColIndex, False)

            If Index = 0 Then
                For RowIndex = 1 To NumDataObjs
                    TempArray2D(RowIndex, ColIndex) = TempArray(RowIndex)
                Next RowIndex
            Else
                TempArray2D(Index, ColIndex) = TempArray(Index)
            End If
        Next ColIndex
    End Sub

    ''*******************************************************************
    ''
    ''PURPOSE:  Gets a single output values for a single valve at all time steps
    ''
    Friend Sub GetValveOutputVarsTimeRangeSingleValve(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef ConvertUnits As Boolean = True)
        Dim TimeIndex As Integer
        Dim TempArray(MaxJctIndex) As Double
        Dim RowValveIndex(1) As Integer

        ' ValuesOverTime covers every step, but only steps on the Frequency stride from 0 are
        ' filled; the rest stay zero.
        NumTimeSteps = TransientControl.TotalTimeSteps
        ReDim ValuesOverTime(NumTimeSteps)
        RowValveIndex(1) = ObjIndex

        ' Each step requests one valve through the one-row index table, and its value is read from
        ' TempArray(1).
        For TimeIndex = 0 To NumTimeSteps Step TransientControl.Frequency
            GetValveSumOutputVars(1, RowValveIndex, TempArray, OutType, Units, 1, ConvertUnits, TimeIndex, True)
            ValuesOverTime(TimeIndex) = TempArray(1)
        Next TimeIndex
    End Sub
    ''*******************************************************************************************************
    ''
    ''Purpose:    Get Hex Output Var over time range for all Hexes
    ''
    ''------------------------------------------------------------------------------------------------
    '' ARGUMENT              TYPE        I/O        DESCRIPTION
    ''NumDataObjs            Integer      I         Number of data objects (hexes)
    ''RowHexIndex()          Integer()    O         Holds hex indexes stored in each row of Hex array
    ''TempArray2D(,)         Double(,)    O         Hold values
    ''OutType                Integer      I         Output var type to get values for
    ''Units                  String       I         Units to convert value to
    ''
    Private Sub GetHexSumOutputVarsTimeRange(ByRef NumDataObjs As Integer, ByRef RowHexIndex() As Integer, ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
        Dim TempArray() As Double
        Dim ColIndex, RowIndex As Integer

        If timeStepStart = -1 Then
            timeStepStart = 0
        End If

        If TimeStepStop = -1 Then
            TimeStepStop = TransientControl.TotalTimeSteps
        End If

        If TimeStepStop < timeStepStart Then
            TimeStepStop = timeStepStart
        End If

        ' Rows 0..NumDataObjs, or 0..Index for one heat exchanger, and columns 0..TimeStepStop are
        ' reallocated. Unvisited columns and row 0 stay zero.
        If Index = 0 Then
            ReDim TempArray(NumDataObjs)
            ReDim TempArray2D(NumDataObjs, TimeStepStop)
        Else
            ReDim TempArray(Index)
            ReDim TempArray2D(Index, TimeStepStop)
        End If

        ' One column per visited step is fetched and copied. With a nonzero Index, only that row
        ' of TempArray2D receives values.
        For ColIndex = timeStepStart To TimeStepStop Step TransientControl.Frequency
            GetHexSumOutputVars(NumDataObjs, RowHexIndex, TempArray, OutType, Units, Index, ConvertUnits, ColIndex, False)

            If Index = 0 Then
                For RowIndex = 1 To NumDataObjs
                    TempArray2D(RowIndex, ColIndex) = TempArray(RowIndex)
                Next RowIndex
            Else
                TempArray2D(Index, ColIndex) = TempArray(Index)
            End If
        Next ColIndex
    End Sub

    ''*******************************************************************
    ''
    ''PURPOSE:  Gets a single output values for a single Hex at all time steps
    ''
    Friend Sub GetHexOutputVarsTimeRangeSingleHex(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef ConvertUnits As Boolean = True)
        Dim TimeIndex As Integer
        Dim TempArray(MaxJctIndex) As Double
        Dim RowHexIndex(1) As Integer

        ' NumTimeSteps returns the upper bound of ValuesOverTime. Slots between Frequency strides
        ' stay zero.
        NumTimeSteps = TransientControl.TotalTimeSteps
        ReDim ValuesOverTime(NumTimeSteps)
        RowHexIndex(1) = ObjIndex

        ' RowHexIndex maps row 1 to ObjIndex, so the single requested value lands in TempArray(1)
        ' at each visited step.
        For TimeIndex = 0 To NumTimeSteps Step TransientControl.Frequency
            GetHexSumOutputVars(1, RowHexIndex, TempArray, OutType, Units, 1, ConvertUnits, TimeIndex, True)
            ValuesOverTime(TimeIndex) = TempArray(1)
        Next TimeIndex
    End Sub

    ''********************************************************************************************************
    ''
    ''Purpose:  Check valve state based on Delta P or flow direction
    ''          If a state change is needed...
    ''
    ''------------------------------------------------------------------------------------------
    '' ARGUMENT                    TYPE    I/O	DESCRIPTION
    ''JctIndex                    Integer  I     Index of junction containing valve to check
    '' Boolean (True or False Value) is returned.
    ''
    Private Function CheckValveStateChange(ByRef JctIndex As Integer) As Boolean
        Dim i_JctInWhichLeg As Integer
        Dim PressurePipe1, PressurePipe2 As Single
        Dim Valve As CheckValve

        ' The result stays False unless one of the tests below returns True. Junctions whose
        ' JctType is not 10 are never checked.
        CheckValveStateChange = False

        If JctObj(JctIndex).JctType <> 10 Then
            Return False
        End If
        ' A leg number of 0 makes the flow-based tests below skip, since SolverLegObj is indexed
        ' by that number.
        i_JctInWhichLeg = JctObj(JctIndex).JctInWhichLeg
        Valve = JctObj(JctIndex).JCheckValve
        ' In state 0 the torque or force flags and the leg flow are tested. In state 1 a pressure
        ' difference is tested, in the transient XTS analysis only. Any other state returns False.
        Select Case Valve.ValveState
            Case 0
                ' A SpecialCondition of 2 suppresses every state-0 test.
                If JctObj(JctIndex).SpecialCondition <> 2 Then
                    If JctObj(JctIndex).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck Then
                        If JctObj(JctIndex).JCheckValve.SwingCheckValveClosedOnTorque Then
                            Return True
                        ElseIf i_JctInWhichLeg > 0 Then
                            ' Zero flow triggers as well as reverse flow, since the test is <= 0.
                            If SolverLegObj(i_JctInWhichLeg).FlowLeg <= 0# Then
                                Return True
                            End If
                        End If    'reverse flow and in normal (not single leg) junction
                    ElseIf JctObj(JctIndex).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk Then
                        If JctObj(JctIndex).JCheckValve.TransCheckValveClosedOnForce Then
                            Return True
                        ElseIf i_JctInWhichLeg > 0 Then
                            If SolverLegObj(i_JctInWhichLeg).FlowLeg <= 0# Then
                                Return True
                            End If
                        End If
                    Else

                        ' Exit Select leaves the result False when the junction is not in a leg.
                        If i_JctInWhichLeg = 0 Then
                            Exit Select

                        End If

                        ' Flow is multiplied by the leg's direction sign for the junction's first
                        ' pipe, so it is compared with CloseFlowrateSolver in that pipe's
                        ' direction. Example: leg flow -3 with sign -1 gives +3, which triggers
                        ' only if CloseFlowrateSolver is at least 3. And does not short-circuit,
                        ' so all three terms are evaluated.
                        If SolverLegObj(i_JctInWhichLeg).FlowLeg * SolverLegObj(i_JctInWhichLeg).GetPipeDirectionSign(JctObj(JctIndex).PipeIndex(1)) <= Valve.CloseFlowrateSolver And SolverLegObj(i_JctInWhichLeg).LegType < 8 And JctObj(JctIndex).SpecialConditionSolver = 0 Then
                            Return True
                        End If
                    End If
                End If
            Case 1
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    ' End 2 of the first pipe is compared with end 1 of the second. A change is
                    ' signalled only when the difference exceeds DeltaPressureSolver and no
                    ' special solver condition is set. Example: 55 - 50 = 5 triggers for a
                    ' DeltaPressureSolver of 4 but not of 5.
                    PressurePipe1 = PipeObj(JctObj(JctIndex).PipeIndex(1)).OutputPressureStag(2)
                    PressurePipe2 = PipeObj(JctObj(JctIndex).PipeIndex(2)).OutputPressureStag(1)
                    If PressurePipe1 - PressurePipe2 > Valve.DeltaPressureSolver And JctObj(JctIndex).SpecialConditionSolver = 0 Then
                        Return True
                    End If

                End If
        End Select
    End Function
    ''********************************************************************************************
    ''Purpose:   Checks to see if state change occurs for relief valve
    ''
    ''-------------------------------------------------------------------------------------
    '' ARGUMENT               TYPE         I/O    DESCRIPTION
    ''JctIndex                Integer      I      Index of junction with valve to check
    ''Tpres                   Single       O      New pressure to set when valve opens or closes
    ''Boolean (True or False value) is returned
    Private Function ReliefValveStateChange(ByRef JctIndex As Integer, Optional ByRef TempPres As Single = 0) As Boolean
        Dim iPipe, jPipe As Integer
        Dim P_Local, P_Dynamic As Single
        Dim DP As Single
        Dim Valve As ReliefValve

        ' The result stays False unless a crack or blowdown test passes. TempPres is written only
        ' when one does, and otherwise keeps the caller's value.
        ReliefValveStateChange = False

        If JctObj(JctIndex).JctType <> 21 Then
            Return False
        End If

        Valve = JctObj(JctIndex).JReliefValve
        ' State 0 with a piston closing type returns False before any pressure is read.
        If Valve.ValveState = 0 And Valve.ClosingType = ReliefValve.reliefValveClosingType.closingTypePiston Then
            Exit Function
        End If

        ' Balanced valves compare an absolute pressure P_Local with PrCrack, PrCrackLow and
        ' PrBlowdown. Unbalanced valves compare a difference DP with PrCrackDiff and
        ' PrBlowdownDiff.
        If Valve.Balanced Then
            iPipe = JctObj(JctIndex).PipeIndex(1)
            ' Remote sensing reads the static pressure of the pipe whose tag is RemotePipeNumber,
            ' at the end given by RemoteLocationType. Otherwise end 2 of the junction's first pipe
            ' is used, as static or stagnation pressure depending on the valve type.
            If Valve.UseRemoteSensing Then
                P_Local = PipeObj(PipeIndexFromTag(Valve.RemotePipeNumber)).OutputPressureStatic(Valve.RemoteLocationType)
            Else
                Select Case Valve.ValveType
                    Case reliefValveTypeEnum.reliefValveTypeAgainstFlow
                        P_Local = PipeObj(iPipe).OutputPressureStatic(2)
                    Case reliefValveTypeEnum.reliefValveTypeBackAgainstFlow, reliefValveTypeEnum.reliefValveTypeReverseEffective
                        P_Local = PipeObj(iPipe).OutputPressureStag(2)
                End Select
            End If

            ' In state 1 the valve triggers on high pressure, or, with surge anticipation, also on
            ' low pressure. Example: with PrCrack 150 and PrCrackLow 40, P_Local of 160, or 35
            ' with anticipation, returns True; 100 does not.
            If (P_Local >= Valve.PrCrack Or (Valve.UseSurgeAnticipation And P_Local <= Valve.PrCrackLow)) And Valve.ValveState = 1 Then
                ReliefValveStateChange = True
                ' When both limits are met at once, the low-pressure flags are set, because that
                ' test comes first.
                If Valve.UseSurgeAnticipation And P_Local <= Valve.PrCrackLow Then
                    Valve.OpenedOnLowPressure = True
                    Valve.OpenedOnHighPressure = False
                Else
                    Valve.OpenedOnLowPressure = False
                    Valve.OpenedOnHighPressure = True
                End If


                ' TempPres reports the triggering pressure in the setpoint's units. For a head
                ' setpoint, the ambient pressure at the sensing elevation is subtracted, the rest
                ' is turned into head with PToH and converted from feet, and that elevation is
                ' added. For a pressure setpoint, P_Local is converted from psia.
                Select Case Valve.CrackPressureType
                    Case reliefValveSetpointEnum.reliefValveSetpointHead
                        If Valve.UseRemoteSensing Then
                            P_Dynamic = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(PipeIndexFromTag(Valve.RemotePipeNumber)).PipeElevationFeet(Valve.RemoteLocationType), 0)
                            TempPres = (P_Local - P_Dynamic) * PToH(PipeIndexFromTag(Valve.RemotePipeNumber), G) * Convert_From_Feet(Valve.RemoteSetpointHighUnits) + PipeObj(PipeIndexFromTag(Valve.RemotePipeNumber)).PipeElevationFeet(Valve.RemoteLocationType)
                        Else
                            P_Dynamic = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(2), 0)
                            TempPres = (P_Local - P_Dynamic) * PToH(JctObj(JctIndex).PipeIndex(1), G) * Convert_From_Feet(Valve.CrackPressureUnits) + JctObj(JctIndex).JctElevation(2)
                        End If
                    Case reliefValveSetpointEnum.reliefValveSetpointPressure
                        If Valve.UseRemoteSensing Then
                            TempPres = ConvertPressure(P_Local, "psia", Valve.RemoteSetpointHighUnits, -1)
                        Else
                            TempPres = ConvertPressure(P_Local, "psia", Valve.CrackPressureUnits, -1)
                        End If

                End Select
            ElseIf P_Local < Valve.PrBlowdown And Valve.ValveState = 0 And JctObj(JctIndex).SpecialConditionSolver = 0 Then
                'Check to see if valve should be closed from blowdown pressure
                ReliefValveStateChange = True
                ' Blowdown applies only in state 0 with no special solver condition. Its head
                ' conversion always uses the junction's elevation and first pipe, with
                ' BlowdownPressureUnits, even when crack sensing is remote.
                Select Case Valve.CrackPressureType
                    Case reliefValveSetpointEnum.reliefValveSetpointHead
                        P_Dynamic = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(2), 0)
                        TempPres = (P_Local - P_Dynamic) * PToH(JctObj(JctIndex).PipeIndex(1), G) * Convert_From_Feet(Valve.BlowdownPressureUnits) + JctObj(JctIndex).JctElevation(2)
                    Case reliefValveSetpointEnum.reliefValveSetpointPressure
                        TempPres = ConvertPressure(P_Local, "psia", Valve.BlowdownPressureUnits, -1)
                End Select
            End If
        ElseIf Not Valve.Balanced Then
            ' Unbalanced valves work on a difference. For the against-flow type it is taken
            ' between the two pipes; for the other two types it runs from the upstream pipe, or
            ' from the junction itself, to P_Exit.
            iPipe = JctObj(JctIndex).PipeIndex(1)
            Select Case Valve.ValveType
                Case reliefValveTypeEnum.reliefValveTypeAgainstFlow
                    jPipe = JctObj(JctIndex).PipeIndex(2)
                    DP = PipeObj(iPipe).OutputPressureStag(2) - PipeObj(jPipe).OutputPressureStag(1)
                Case reliefValveTypeEnum.reliefValveTypeBackAgainstFlow
                    DP = PipeObj(iPipe).OutputPressureStag(2) - P_Exit(JctIndex)
                Case reliefValveTypeEnum.reliefValveTypeReverseEffective
                    DP = JctObj(JctIndex).OutputPressureStag - P_Exit(JctIndex)
            End Select

            ' Crack needs DP at or above PrCrackDiff in state 1. Because TempPres is a
            ' differential, no ambient pressure or elevation enters it, and a pressure setpoint is
            ' converted from psid.
            If DP >= Valve.PrCrackDiff And Valve.ValveState = 1 Then
                ReliefValveStateChange = True
                Select Case Valve.CrackPressureType
                    Case reliefValveSetpointEnum.reliefValveSetpointHead
                        TempPres = DP * PToH(JctObj(JctIndex).PipeIndex(1), G) * Convert_From_Feet(Valve.CrackPressureUnits)
                    Case reliefValveSetpointEnum.reliefValveSetpointPressure
                        TempPres = ConvertPressure(DP, "psid", Valve.CrackPressureUnits, -1)
                End Select
            ElseIf DP < Valve.PrBlowdownDiff And Valve.ValveState = 0 And JctObj(JctIndex).SpecialConditionSolver = 0 Then
                ' Blowdown needs DP strictly below PrBlowdownDiff in state 0 with no special
                ' solver condition. TempPres is then given in the blowdown units.
                ReliefValveStateChange = True
                Select Case Valve.CrackPressureType
                    Case reliefValveSetpointEnum.reliefValveSetpointHead
                        TempPres = DP * PToH(JctObj(JctIndex).PipeIndex(1), G) * Convert_From_Feet(Valve.BlowdownPressureUnits)
                    Case reliefValveSetpointEnum.reliefValveSetpointPressure
                        TempPres = ConvertPressure(DP, "psid", Valve.BlowdownPressureUnits, -1)
                End Select
            End If
        End If
    End Function
    ''*************************************************************************************************************
    ''
    ''Purpose:  Determines if a control valve requires a "pressure deficit", i.e. pressure to be added to satisfy
    ''         the control valve's pressure constraints.
    ''Parameters:
    ''  ARGUMENT              TYPE     IO      Description
    '   JctIndex              Integer  I       Junction index being checked
    '   ValveFailedFlag       Integer   O      Flags whether control valve is open (0), is partially defecient at the inlet (1),
    '                                          is partially defecient at the outlet (2).
    '
    ''Returns:
    '' True if the control valve state has to be changed.
    ''
    Friend Function ControlValveStateChange(ByRef JctIndex As Integer, ByRef ValveFailedFlag As Integer, ByRef SolverFailureState As CVFailedCause, Optional ByRef PressureDeficit As Single = 0.0) As Boolean
        Dim LegNum, UpLeg As Integer
        Dim UpJct As Integer
        Dim LocalDeficit As Single
        Dim K As Single    'Loss coefficient
        Dim UpPres As Single    'upstream pressure
        Dim DownPres As Single
        Dim PressureSetting As Single
        Dim FullOpenDP As Double    'Pressure drop across valve if it were open
        Dim PipeDP As Double
        Dim LookForTotal As Double
        Dim UpPipe, DownPipe As Integer
        Dim UpPipeSide As Integer, DownPipeSide As Integer
        Dim VelFullOpen As Double
        Dim KFactor As Single

        ' The result and PressureDeficit are reset on entry. ValveFailedFlag is written only
        ' inside the PRV, PSV and FCV branches, and SolverFailureState only when a change is
        ' reported.
        ControlValveStateChange = False
        PressureDeficit = 0
        If JctObj(JctIndex).JctType <> 9 Then
            Exit Function
        End If

        ' The leg whose signed entry is positive becomes LegNum, and the other becomes UpLeg. If
        ' neither entry is positive, both stay 0, and UpLeg is filled in from the downstream pipe
        ' below.
        With JctObj(JctIndex)
            'Figure out which leg is valve leg
            If .LegsAtJctSigned(1) > 0 Then
                LegNum = .LegsAtJct(1)
                UpLeg = .LegsAtJct(2)
            ElseIf .LegsAtJctSigned(2) > 0 Then
                LegNum = .LegsAtJct(2)
                UpLeg = .LegsAtJct(1)
            End If
        End With

        With JctObj(JctIndex)
            UpPipe = .PipeIndex(1)
            DownPipe = .PipeIndex(2)
            ' FindPipeEndpoint gives the end of each pipe that touches this junction, so the
            ' pressures below are read at the junction side whatever the pipe orientation.
            UpPipeSide = FindPipeEndpoint(UpPipe, JctIndex)
            DownPipeSide = FindPipeEndpoint(DownPipe, JctIndex)

            VelFullOpen = PipeObj(UpPipe).OutputFlowPipe
            PipeDP = PipeObj(UpPipe).OutputPressureStag(UpPipeSide) - PipeObj(DownPipe).OutputPressureStag(DownPipeSide)
            KFactor = GetKCorrectForNonnewtonian(JctIndex, UpPipe, 0, -1, -1.2201901E+20F, False)
            FullOpenDP = .JControlValve.GetFullOpenDP(VelFullOpen, KFactor)
            ' LookForTotal is the drop the valve would take fully open, at the upstream pipe's
            ' flow with the non-Newtonian K correction, minus the drop actually seen between the
            ' two pipe ends. Example: FullOpenDP 5 and PipeDP 8 give -3. Every branch that reports
            ' a change returns this as PressureDeficit.
            LookForTotal = FullOpenDP - PipeDP

        End With
        ' This fallback matters because every branch below indexes SolverLegObj by UpLeg.
        If UpLeg = 0 Then UpLeg = PipeObj(DownPipe).PipeInWhichLeg
        If JctIsPRV(JctIndex) Then
            'PRV
            UpJct = SolverLegObj(UpLeg).LastJctIndex

            ValveFailedFlag = 0
            UpPres = PipeObj(JctObj(JctIndex).PipeIndex(1)).OutputPressureStag(2)
            If JctObj(JctIndex).JControlValve.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then

                PressureSetting = JctObj(JctIndex).JControlValve.PrSet

            Else
                PressureSetting = JctObj(JctIndex).JControlValve.OverrideControlSolver
            End If
            ' For a PRV the deficit is upstream pressure, less the junction's hydrostatic term,
            ' less the active setpoint: PrSet in the normal state, the override value otherwise.
            ' Example: 100 - 2 - 90 = 8 needs no change, while a setpoint of 105 gives -7 and
            ' flags the inlet.
            LocalDeficit = UpPres - DP_JctHydro(JctIndex) - PressureSetting

            ' Backflow in UpLeg is tested first and outranks the deficit test. It reports flag 2
            ' and picks the cause from the sign of LocalDeficit. The LegType test keeps legs of
            ' type 8 and above out of both checks.
            If SolverLegObj(UpLeg).FlowLeg < 0.0# And SolverLegObj(UpLeg).LegType < 8 Then
                'backflow so push valve wide open
                ValveFailedFlag = 2
                ControlValveStateChange = True
                If LocalDeficit < 0 Then
                    SolverFailureState = CVFailedCause.CVFailedOutletBackflowPressureDrops
                Else
                    SolverFailureState = CVFailedCause.CVFailedOutletBackflowAddPressureNeeded
                End If
                PressureDeficit = LookForTotal

            ElseIf LocalDeficit < 0.0# And (SolverLegObj(UpLeg).LegType < 8) Then 'upstream pressure is lower than setpoint
                ValveFailedFlag = 1
                ControlValveStateChange = True
                SolverFailureState = CVFailedCause.CVFailedInletAddPressureNeeded
                PressureDeficit = LookForTotal


            ElseIf JctObj(JctIndex).JControlValve.LossType >= 0 Or JctObj(JctIndex).JControlValve.LossType = -2 Then

                ' When the setpoint is met, a valve with a qualifying LossType still reports a
                ' change if, while in state 0, its current K is below the fully open K scaled by
                ' KFactor.
                K = GetCtrlVlvKValue(JctIndex, False)
                If K < (JctObj(JctIndex).JControlValve.FullyOpenK(JctIndex, VelFullOpen) * KFactor) And JctObj(JctIndex).JControlValve.ValveState = 0 Then
                    ValveFailedFlag = 1
                    ControlValveStateChange = True
                    SolverFailureState = CVFailedCause.CVFailedInletAddPressureNeeded
                    PressureDeficit = LookForTotal
                End If
            End If

        ElseIf JctIsPSV(JctIndex) Then
            'PSV
            UpJct = SolverLegObj(UpLeg).LastJctIndex

            ValveFailedFlag = 0
            UpPres = PipeObj(JctObj(JctIndex).PipeIndex(1)).OutputPressureStag(2)
            ' The comparison pressure starts from the junction at the end of UpLeg. It adds the
            ' leg loss RLeg*Q^2, carrying the sign of Q, and subtracts any pressure the leg adds.
            ' Example: Q = -2 and RLeg = 3 add -12 to that junction's pressure.
            DownPres = JctObj(UpJct).OutputPressureStag + Sign(SolverLegObj(UpLeg).FlowLeg) * SolverLegObj(UpLeg).RLeg * SolverLegObj(UpLeg).FlowLeg ^ 2 - SolverLegObj(UpLeg).dPAddLeg()

            LocalDeficit = UpPres - DownPres

            ' For a PSV the flags are reversed relative to the PRV: backflow gives flag 1 with an
            ' inlet backflow cause, and a negative deficit or a low K gives flag 2 with an outlet
            ' cause.
            If SolverLegObj(UpLeg).FlowLeg < 0.0# And SolverLegObj(UpLeg).LegType < 8 Then
                'backflow so push valve wide open
                ValveFailedFlag = 1
                ControlValveStateChange = True
                If LocalDeficit < 0 Then
                    SolverFailureState = CVFailedCause.CVFailedInletBacklowPressureDrops
                Else
                    SolverFailureState = CVFailedCause.CVFailedInletBacklowAddPressureNeeded
                End If

                PressureDeficit = LookForTotal

            ElseIf LocalDeficit < 0.0# And SolverLegObj(UpLeg).LegType < 8 Then   'fix since down pres is too high
                ValveFailedFlag = 2
                ControlValveStateChange = True

                SolverFailureState = CVFailedCause.CVFailedOutletAddPressureNeeded
                PressureDeficit = LookForTotal


            ElseIf JctObj(JctIndex).JControlValve.LossType >= 0 Or JctObj(JctIndex).JControlValve.LossType = -2 Then
                K = GetCtrlVlvKValue(JctIndex, False)
                If K < (JctObj(JctIndex).JControlValve.FullyOpenK(JctIndex, VelFullOpen) * KFactor) And JctObj(JctIndex).JControlValve.ValveState = 0 Then
                    ValveFailedFlag = 2
                    ControlValveStateChange = True
                    SolverFailureState = CVFailedCause.CVFailedOutletAddPressureNeeded
                    PressureDeficit = LookForTotal
                End If
            End If

        ElseIf JctIsFCV(JctIndex) Then
            'FCV
            UpJct = SolverLegObj(UpLeg).LastJctIndex
            ValveFailedFlag = 0

            ' An FCV uses the junction's own stagnation pressure as UpPres and has no separate
            ' backflow test. Both the deficit test and the K test report flag 1 with an inlet
            ' cause.
            UpPres = JctObj(JctIndex).OutputPressureStag
            DownPres = JctObj(UpJct).OutputPressureStag + Sign(SolverLegObj(UpLeg).FlowLeg) * SolverLegObj(UpLeg).RLeg * SolverLegObj(UpLeg).FlowLeg ^ 2 _
                       - SolverLegObj(UpLeg).dPAddLeg()
            LocalDeficit = UpPres - DownPres

            If LocalDeficit < 0 And SolverLegObj(UpLeg).LegType < 8 Then
                ValveFailedFlag = 1
                ControlValveStateChange = True
                SolverFailureState = CVFailedCause.CVFailedInletAddPressureNeeded
                PressureDeficit = LookForTotal

            ElseIf JctObj(JctIndex).JControlValve.LossType >= 0 Or JctObj(JctIndex).JControlValve.LossType = -2 Then
                K = GetCtrlVlvKValue(JctIndex, False)
                If K < (JctObj(JctIndex).JControlValve.FullyOpenK(JctIndex, VelFullOpen) * KFactor) And (JctObj(JctIndex).JControlValve.ValveState = 0) Then
                    ValveFailedFlag = 1
                    ControlValveStateChange = True
                    SolverFailureState = CVFailedCause.CVFailedInletAddPressureNeeded
                    PressureDeficit = LookForTotal
                End If
            End If

        End If
    End Function

End Module
