' Provides helper routines for the steady-state pump solver: a hydrostatic pressure sum over part
' of a solver leg, dynamic pressure from flow, a pump's pressure rise in pump or turbine mode, the
' solved discharge pressure at a pump, and Reynolds number and log-mean temperature helpers. The
' module also holds batch and external output routines and a debug dump of legs. All routines read
' and write the shared solver arrays SolverLegObj, PipeObj and JctObj. PumpDP evaluates a pump's
' curve only after UpdatePumpCurveData has refreshed it for the current impeller, speed and
' correction factors. For pressure-controlled pumps, PumpDP instead takes the solved pressure on
' the opposite side of the pump, in some cases through GetPumpDischargePressure. PrintBatch writes
' the data file before the PDF, and the PDF step reuses any default name the data-file step stored
' on the active scenario.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO

Partial Module SolveMod
  'Batch setup flags

  Private Function PartialLegHydroPress(ByVal Leg As Integer, ByVal FirstPipe As Integer, ByVal LastPipe As Integer) As Single
    '---------------------------------------------------------------------------------------------
    'Return the hydrostatic pressure gain across Leg, starting with FirstPipe and ending with LastPipe.
    '---------------------------------------------------------------------------------------------

    If ErrorTrap Then On Error Resume Next
    Dim Pipe As Integer
    Dim LocalPipeIndexSigned As Integer
    Dim JctIndex As Integer, PipeNum As Integer
    Dim PHydro As Single

    'special case check
    PartialLegHydroPress = 0.0#
    ' When FirstPipe and LastPipe are the same pipe, the result is 0, so that pipe's own
    ' hydrostatic term is not counted.
    If FirstPipe = LastPipe Then Exit Function

    PHydro = 0.0#

    ' PipeNum is left one position before FirstPipe because the summing loop increments before it
    ' reads. Example: if FirstPipe sits at position 3, the search stops at 3 and steps back to 2,
    ' and the first pass of the loop reads position 3.
    If SolverLegObj(Leg).PipeIndexSigned(1) = FirstPipe Then
      PipeNum = 0
    Else
      PipeNum = 1
      ' If FirstPipe is not found, the search stops at NumPipes and steps back one, so only the
      ' leg's last pipe gets summed.
      Do Until SolverLegObj(Leg).PipeIndexSigned(PipeNum) = FirstPipe Or PipeNum = SolverLegObj(Leg).NumPipes
        PipeNum = PipeNum + 1
      Loop
      PipeNum = PipeNum - 1
    End If

    'sum up the hydrostatic components for the partial leg
    Do While True
      PipeNum = PipeNum + 1
      LocalPipeIndexSigned = SolverLegObj(Leg).PipeIndexSigned(PipeNum)
      Pipe = SolverLegObj(Leg).PipeIndex(PipeNum)
      PHydro += DP_PipeHydro(Pipe)
      If SolverLegObj(Leg).PipeIndexSigned(PipeNum) = LastPipe Or PipeNum = SolverLegObj(Leg).NumPipes Then Exit Do
    Loop

    'check if last pipe in leg is connected to a tank
    JctIndex = PipeObj(Pipe).DownstreamJctIndex
    ' A tank that is not a fixed-flow system curve adds its hydrostatic pressure at the connecting
    ' pipe; PipeNum is reused here as the tank's connection slot for that pipe number.
    If JctObj(JctIndex).JctType = JctTypeEnum.Tank And JctObj(JctIndex).SystemCurveIsFixedFlow = False Then
      PipeNum = JctObj(JctIndex).PipeConnectedAt(PipeObj(Pipe).Number)
      PHydro += JctObj(JctIndex).JTank.HydroPressAtPipe(PipeNum)
    End If

    PartialLegHydroPress = PHydro
  End Function

  Public Function DynPressureInPipe_Fathom(ByRef Flow As Double, ByRef PipeIndex As Integer) As Single

    ' Scales flow squared over area squared times density, using the solver-reduced area, so the
    ' sign of flow drops out and doubling the flow quadruples the result.
    DynPressureInPipe_Fathom = 0.00010791998594035595 * Pow(Flow, 2) / (PipeObj(PipeIndex).Area(
      diaChangeEnum.diaSolverReduced) ^ 2 * PipeObj(PipeIndex).rho)
  End Function

  ''' <summary>
  ''' Runs the batch output steps picked by the three batch flags in a fixed order (printer, data
  ''' file, PDF) and then records one timestamped line per step in the batch error array.
  ''' </summary>
  Private Sub PrintBatch()
    '--------------------------------------------------------------------------------------
    'prints output in batch mode
    '---------------------------------------------------------------------------------------
    Dim DefaultExt As String
    Dim InitialDirectory As String
    Dim NumChars As Integer
    Dim X As String

    ' With ErrorTrap set, a failing save does not stop the routine; Err.Number stays set and
    ' steers the default-name branches below, which is why Err is cleared before the data-file
    ' step.
    If (ErrorTrap) Then On Error Resume Next

    If BatchFlagPrintOutput Then
      SetBasicPrinterProperties(0)
      Print_Form.PrimaryWindow = PrimaryReportWindowEnum.OutputReportRBPrint
      PrintReport(Printer_Mod.ExportEnum.none)
    End If

    If BatchFlagSaveOutputFile Then
      Err.Clear()
      DefaultExt = "dat"
      ' Output is placed beside the project file, in the folder before the last slash or
      ' backslash; for example, Proj\Run.fth gives Proj. With no separator, the folder is empty
      ' and the path starts with a backslash.
      NumChars = ProjectPathName.LastIndexOfAny({"\"c, "/"c})
      If NumChars <> -1 Then
        InitialDirectory = ProjectPathName.Substring(0, NumChars)
      Else
        InitialDirectory = ""
      End If
      OutputFilePathName = ""
      ' The first attempt uses the scenario's stored output name plus the .dat extension.
      If Not String.IsNullOrEmpty(ScenarioMgr.ActiveScenario.ScenarioOutputFileName) Then
        OutputFilePathName = ScenarioMgr.ActiveScenario.ScenarioOutputFileName & "." & DefaultExt
        OutputFilePathName = InitialDirectory & "\" & OutputFilePathName
        SaveOutputFile(OutputFilePathName, OutputReportForm_TypeEnum.Dlg)
      End If

      'include the || err.number>0 to get the wrong quantity branch created if the file to be updated is opened by an Excel macro
      If String.IsNullOrEmpty(ScenarioMgr.ActiveScenario.ScenarioOutputFileName) Or Err.Number > 0 Then
        ' The generated default name is stored back on the active scenario without its extension,
        ' so the PDF step below finds a name and uses it in its first attempt.
        OutputFilePathName = CreateDefaultOutfileName(DefaultExt)
        ScenarioMgr.ActiveScenario.ScenarioOutputFileName = FileNameWithoutExtension(OutputFilePathName)
        OutputFileName = ScenarioMgr.ActiveScenario.ScenarioOutputFileName
        OutputFilePathName = InitialDirectory & "\" & OutputFilePathName
        SaveOutputFile(OutputFilePathName, OutputReportForm_TypeEnum.Dlg)
      End If
    End If

    ' Err is not cleared in this block, so an error still left from the data-file save also sends
    ' the PDF through the default-name branch.
    If BatchFlagSavePDFFile Then
      DefaultExt = "pdf"
      NumChars = ProjectPathName.LastIndexOfAny({"\"c, "/"c})
      If NumChars <> -1 Then
        InitialDirectory = ProjectPathName.Substring(0, NumChars)
      Else
        InitialDirectory = ""
      End If
      OutputPDFFilePathName = ""
      If Not String.IsNullOrEmpty(ScenarioMgr.ActiveScenario.ScenarioOutputFileName) Then
        OutputPDFFilePathName = ScenarioMgr.ActiveScenario.ScenarioOutputFileName & "." & DefaultExt
        OutputPDFFilePathName = InitialDirectory & "\" & OutputPDFFilePathName
        SaveOutputPDFFile(OutputPDFFilePathName)
      End If

      'include the || err.number>0 to get the wrong quantity branch created if the file to be updated is opened by an Excel macro
      If String.IsNullOrEmpty(ScenarioMgr.ActiveScenario.ScenarioOutputFileName) Or Err.Number > 0 Then
        ' OutputFilePathName is saved in X and restored around the default-name call, so the
        ' data-file path written to the batch log afterwards is unchanged.
        X = OutputFilePathName
        OutputFilePathName = ""
        OutputPDFFilePathName = CreateDefaultOutfileName(DefaultExt)
        OutputFilePathName = X
        ScenarioMgr.ActiveScenario.ScenarioOutputFileName = FileNameWithoutExtension(OutputPDFFilePathName)
        OutputFileName = ScenarioMgr.ActiveScenario.ScenarioOutputFileName
        OutputPDFFilePathName = InitialDirectory & "\" & OutputPDFFilePathName
        SaveOutputPDFFile(OutputPDFFilePathName)
      End If
    End If

    Cursor.Current = Cursors.Default
    ' The printer and data-file steps share one log line when both ran; the PDF always gets its
    ' own line below.
    If BatchFlagPrintOutput And BatchFlagSaveOutputFile Then
      BatchErrorArrayString = "Output sent to printer and to file " & OutputFilePathName & ", " & Now.ToShortDateString & " " & Now.ToLongTimeString
      BatchErrorArrayString = "  - " & BatchErrorArrayString
      AddStringToBatchErrorArray(BatchErrorArrayString)
    ElseIf BatchFlagPrintOutput Then
      BatchErrorArrayString = "Output sent to printer," & Now.ToShortDateString & " " & Now.ToLongTimeString
      BatchErrorArrayString = "  - " & BatchErrorArrayString
      AddStringToBatchErrorArray(BatchErrorArrayString)
    ElseIf BatchFlagSaveOutputFile Then
      BatchErrorArrayString = "Output sent to file " & OutputFilePathName & ", " & Now.ToShortDateString & " " & Now.ToLongTimeString
      BatchErrorArrayString = "  - " & BatchErrorArrayString
      AddStringToBatchErrorArray(BatchErrorArrayString)
    End If

    If BatchFlagSavePDFFile Then
      BatchErrorArrayString = "Output sent to file " & OutputPDFFilePathName & ", " & Now.ToShortDateString & " " & Now.ToLongTimeString
      BatchErrorArrayString = "  - " & BatchErrorArrayString
      AddStringToBatchErrorArray(BatchErrorArrayString)
    End If

  End Sub

  ''' <summary>
  ''' Driven by the OutputData settings rather than the batch flags, and reports through a message
  ''' box instead of the batch log.
  ''' </summary>
  Private Sub PrintExternal()
    '-----------------------------------------------------------------------
    'Prints results of solution following special condition operation(s).
    '-----------------------------------------------------------------------

    If OutputData.OutputToPrinter = BooleanEnum.isTrue Then
      SetBasicPrinterProperties(0)
      Print_Form.PrimaryWindow = PrimaryReportWindowEnum.OutputReportRBPrint
      PrintReport(Printer_Mod.ExportEnum.none)
    End If

    If OutputData.OutputToFile = BooleanEnum.isTrue Then
      ' A default .dat name is generated only when no output path has been set yet; otherwise, the
      ' earlier path is overwritten.
      If String.IsNullOrEmpty(OutputFilePathName) Then
        Dim DefaultExt As String = "dat"
        OutputFilePathName = CreateDefaultOutfileName(DefaultExt)
      End If
      SaveOutputFile(OutputFilePathName, OutputReportForm_TypeEnum.Dlg)
    End If

    If OutputData.OutputToPrinter = BooleanEnum.isTrue And OutputData.OutputToFile = BooleanEnum.isTrue Then
      Cursor.Current = Cursors.Default
      Dim Msg As String = "Output sent to printer and to file " & OutputFilePathName & "."
      ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
    ElseIf OutputData.OutputToPrinter = BooleanEnum.isTrue Then
      Cursor.Current = Cursors.Default
      Dim Msg As String = "Output sent to printer."
      ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
    ElseIf OutputData.OutputToFile = BooleanEnum.isTrue Then
      Cursor.Current = Cursors.Default
      Dim Msg As String = "Output sent to file " & OutputFilePathName & "."
      ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
    End If

  End Sub

  ''' <summary>
  ''' Writes legs.txt in the application folder only when FilePrint is true; with FilePrint false,
  ''' the loops still run but nothing is written.
  ''' </summary>
  Sub DbgPrintLegs(Optional ByRef PrintExhustive As Boolean = False, Optional ByRef FilePrint As Boolean = False)
    '--------------------------------------------------------------------------------------
    'Prints the results of the selected solver module
    '--------------------------------------------------------------------------------------

    Dim Leg As Integer, PipeNum As Integer, JctNum As Integer
    Dim MaxOut As Integer, OutFile As Integer

    If FilePrint Then
      'open the output file
      OutFile = FreeFile()
      FileOpen(OutFile, BuildFilePath("legs.txt", FilePath.AppPath, 0), OpenMode.Output)
    End If

    If PrintExhustive Then
      'find biggest leg so that all pipes get printed
      MaxOut = 0
      ' MaxOut is the largest pipe count of any leg, so the inner loop can cover every leg's
      ' pipes.
      For Leg = 1 To NumSolverLegObjs
        If SolverLegObj(Leg).NumPipes > MaxOut Then MaxOut = SolverLegObj(Leg).NumPipes
      Next Leg

      If FilePrint Then PrintLine(OutFile, "Legs= " & NumSolverLegObjs)
      If FilePrint Then PrintLine(OutFile, "MaxPipesInLeg= " & MaxOut)
      If FilePrint Then PrintLine(OutFile, " ")
      For Leg = 1 To NumSolverLegObjs
        If FilePrint Then Print(OutFile, "Leg=" & Leg & ": ")
        For PipeNum = 1 To MaxOut
          ' A zero signed index ends a leg's list early. Each entry prints the sign of the signed
          ' index times the pipe's number; for example, a signed -4 on pipe number 12 prints -12.
          If SolverLegObj(Leg).PipeIndexSigned(PipeNum) = 0 Then Exit For
          If FilePrint Then Print(OutFile, (Sign(SolverLegObj(Leg).PipeIndexSigned(PipeNum)) * PipeObj(SolverLegObj(Leg).PipeIndex(PipeNum)).Number) & ", ")
        Next PipeNum
        If FilePrint Then PrintLine(OutFile, " ")
      Next Leg
      If FilePrint Then PrintLine(OutFile, " ")
      For Leg = 1 To NumSolverLegObjs
        If FilePrint Then Print(OutFile, "Leg=" & Leg & ", Junctions: ")
        If FilePrint Then PrintLine(OutFile, JctObj(SolverLegObj(Leg).FirstJctIndex).Number & ", " & JctObj(SolverLegObj(Leg).LastJctIndex).Number)
      Next Leg
      If FilePrint Then PrintLine(OutFile, " ")

      ' Lists the signed leg indices for each junction that has any legs attached.
      For JctNum = 1 To MaxJctIndex
        With JctObj(JctNum)
          If .NumLegsAtJct > 0 Then
            If FilePrint Then Print(OutFile, "Jct=" & .Number & ", Legs ")
            For Leg = 1 To .NumLegsAtJct
              If FilePrint Then Print(OutFile, .LegsAtJctSigned(Leg) & ", ")
            Next Leg
            If FilePrint Then PrintLine(OutFile, " ")
          End If
        End With
      Next JctNum
    End If

    If FilePrint Then PrintLine(OutFile, "  Leg         Type          Flow         UpJct       DownJct")

    For Leg = 1 To NumSolverLegObjs
      With SolverLegObj(Leg)
        If FilePrint Then PrintLine(OutFile, Leg, .LegType, .FlowLeg, .FirstJctIndex, .LastJctIndex)
      End With
    Next Leg
    If FilePrint Then FileClose(OutFile)
  End Sub

  ''' <summary>
  ''' Returns the pump's pressure rise, found in one of two ways: from its curve when it is not
  ''' controlling or control is ignored, or from a control set point against the solved pressure on
  ''' the other side when it controls discharge or suction pressure.
  ''' </summary>
  Friend Function PumpDP(ByRef jct As Integer, ByRef mdotLocal As Double,
                    Optional ByRef IgnoreControlPumps As Boolean = False, Optional ByRef IgnoreViscosityCorrection As Boolean = False, Optional ByRef CurrentPumpSpeed As Single = -1.0#,
                    Optional ByRef AllowNegativeDP As Boolean = False, Optional ByRef ReturnStaticPressure As Boolean = False, Optional ByRef Rho1 As Single = -1) As Double 'pump discharge pressure over suction pressure. 
    'pump discharge pressure is already recovered into flow
    '----------------------------------------------------------------------------------------------
    ' This function calculates the DP across a pump based on the flow at which it is operating.
    '----------------------------------------------------------------------------------------------

    Dim PumpDPK As Double
    Dim PDynamic As Single, PSuction As Single, PDischarge As Single
    Dim PipeIND As Integer
    Dim PumpCH As Single, PumpCQ As Single, PumpCE As Single
    Dim LocalPumpSpeed As Single
    Dim JctNumOfUpstreamPump As Integer
    Dim LPumpDP As Double, UPumpDP As Double
    Dim flow As Double 'flow
    Dim TransientModel As Integer
    Dim Pump1 As Pump

    PumpDPK = 0.0#
    ' Negative flow is clamped to zero, so reverse flow evaluates the curve at zero flow.
    flow = Max(mdotLocal, 0.0#)

    Pump1 = JctObj(jct).JPump

    'pump is at special condition junction
    If JctObj(jct).SpecialConditionSolver > 0 Then
      ' Leaving here returns the default value, 0.
      Exit Function
    End If

    'if not an active pump at this junction, exit
    If Pump1.IsPumpControlling = False Or IgnoreControlPumps = True Then
      If flow < 0.0# Then
      ElseIf Pump1.IsFixedFlowPump Then
        ' A fixed-flow pump that is not controlling adds no pressure rise and returns 0.
        Exit Function
      End If
      ' And binds tighter than Or, so all three factors are 1 when both viscosity correction and
      ' slurry derating are off, or whenever IgnoreViscosityCorrection is set.
      If Pump1.ViscosityCorrection = CorrectionType.None And Pump1.SlurryDerateMethod = SlurryDerateEnum.None Or IgnoreViscosityCorrection Then
        PumpCH = 1.0#
        PumpCQ = 1.0#
        PumpCE = 1.0#
      Else
        If Pump1.SlurryDerateMethod = SlurryDerateEnum.FixedUserDefined Then
          PumpCH = Pump1.UserPumpCH
          PumpCQ = Pump1.UserPumpCQ
          PumpCE = Pump1.UserPumpCE
        Else
          PumpCH = Pump1.PumpCH
          PumpCQ = Pump1.PumpCQ
          PumpCE = Pump1.PumpCE
        End If
      End If
      ' A positive CurrentPumpSpeed overrides the solver speed, and the default of -1 falls back
      ' to SpeedSolver.
      If CurrentPumpSpeed > 0.0# Then
        LocalPumpSpeed = CurrentPumpSpeed
      Else
        LocalPumpSpeed = Pump1.SpeedSolver
      End If

      TransientModel = Pump1.TransientModel
      ' For a ParallelLoad pump, the rise is this pump's curve DP minus that of the upstream pump
      ' found by tag, both taken at this flow and speed; for example, 120 and 80 give 40. This
      ' difference is never clamped at zero.
      If Pump1.PumpCategory = PumpGroupEnum.ParallelLoad Then
        If Pump1.UpstreamJctForTakeoffCalcs >= 0 Then
          JctNumOfUpstreamPump = JctIndexFromTag(Pump1.UpstreamJctForTakeoffCalcs)
        Else
          JctNumOfUpstreamPump = -1
        End If
        'if no upstream pump then both pumps operating at same speed
        If JctNumOfUpstreamPump < 0 Then
          Pump1.UpdatePumpCurveData(Pump1.ImpellerSizeSolver, Pump1.ImpellerRatioSolver, LocalPumpSpeed, PumpCH, PumpCQ, PumpCE)
          PumpDPK = JctObj(jct).DesignFactor * Pump1.GetPumpDP(flow)
        Else
          'find dp across upstream and downstream pumps, difference is load across this pump
          JctObj(JctNumOfUpstreamPump).JPump.UpdatePumpCurveData(JctObj(JctNumOfUpstreamPump).JPump.ImpellerSizeSolver, JctObj(JctNumOfUpstreamPump).JPump.ImpellerRatioSolver, LocalPumpSpeed, PumpCH, PumpCQ, PumpCE)
          Pump1.UpdatePumpCurveData(Pump1.ImpellerSizeSolver, Pump1.ImpellerRatioSolver, LocalPumpSpeed, PumpCH, PumpCQ, PumpCE)
          UPumpDP = JctObj(JctNumOfUpstreamPump).DesignFactor * JctObj(JctNumOfUpstreamPump).JPump.GetPumpDP(flow)
          LPumpDP = JctObj(jct).DesignFactor * JctObj(jct).JPump.GetPumpDP(flow)
          PumpDPK = LPumpDP - UPumpDP
        End If
      Else
        Pump1.UpdatePumpCurveData(Pump1.ImpellerSizeSolver, Pump1.ImpellerRatioSolver, LocalPumpSpeed, PumpCH, PumpCQ, PumpCE)
        PumpDPK = JctObj(jct).DesignFactor * Pump1.GetPumpDP(flow)
        ' Unless AllowNegativeDP is set, a negative curve value such as -5 becomes 0.
        If AllowNegativeDP = False Then
          If PumpDPK < 0.0# Then PumpDPK = 0.0#
        End If
      End If
    Else
      ' A controlling pump that is neither discharge- nor suction-pressure controlled leaves
      ' PumpDPK at 0.
      If Pump1.IsControlDischargePressurePump And Pump1.IsPumpControlling Then
        If IsSubmergedPump(jct) Then
          PSuction = JctObj(jct).JPump.SubmergedPressureSolver
        Else
          PSuction = GetPumpSuctionPressure(jct, ReturnStaticPressure)
        End If
        ' The discharge pipe is the second connected pipe when there are two, and otherwise the
        ' first.
        If JctObj(jct).NumberOfPipes = 2 Then
          PipeIND = JctObj(jct).PipeIndex(2)
        Else
          PipeIND = JctObj(jct).PipeIndex(1)
        End If

        ' Dynamic pressure is based on the flow of a single pump; for example, a pipe flow of 300
        ' split over 3 parallel pumps gives 100.
        PDynamic = DynPressureInPipe_Fathom(PipeObj(PipeIND).OutputFlowPipe / Pump1.NumberParallelPumps, PipeIND)

        PDischarge = Pump1.PumpControlPressure(PDynamic)
        ' The control pressure is also stored as the junction's output stagnation pressure, always
        ' before any static conversion.
        JctObj(jct).OutputPressureStag = JctObj(jct).JPump.PumpControlPressure(PDynamic)
        If ReturnStaticPressure = True Then
          PDischarge = PDischarge - PDynamic
        End If
        ' Rise = discharge - suction + junction hydrostatic term; for example, 100 - 30 + 2 = 72.
        PumpDPK = PDischarge - PSuction + DP_JctHydro(jct)
      ElseIf Pump1.IsControlSuctionPressurePump And Pump1.IsPumpControlling Then
        ' Discharge pressure comes from the solved discharge pipe, while suction is held at the
        ' control set point.
        PDischarge = GetPumpDischargePressure(jct, ReturnStaticPressure)

        PipeIND = JctObj(jct).PipeIndex(1)

        PDynamic = DynPressureInPipe_Fathom(PipeObj(PipeIND).OutputFlowPipe / Pump1.NumberParallelPumps, PipeIND)
        PSuction = Pump1.PumpControlPressure(PDynamic)
        If ReturnStaticPressure = True Then
          PSuction = PSuction - PDynamic
        End If
        PumpDPK = PDischarge - PSuction + DP_JctHydro(jct)

      End If
    End If
    Pump1 = Nothing
    If mdotLocal >= 0.0# Then
      PumpDP = PumpDPK
    Else
      PumpDP = PumpDPK
    End If

  End Function

  ''' <summary>
  ''' Gives turbine-mode DP as the negated turbine curve value scaled by the design factor, so the
  ''' pump shows a pressure drop; for example, a curve value of 50 with a factor of 1.1 returns -55.
  ''' A special-condition junction returns 0.
  ''' </summary>
  Friend Function PumpAsTurbineDP(ByVal jct As Integer, ByVal mdotTurbine As Double, Optional ByRef CurrentTurbineSpeed As Single = -1.0#, Optional ByVal forceCoupled As Boolean = False) As Double
    'pump discharge pressure over suction pressure. pump discharge pressure is already recovered into flow
    '----------------------------------------------------------------------------------------------
    ' This function calculates the DP across a pump based on the flow at which it is operating in turbine mode.
    '----------------------------------------------------------------------------------------------
    Dim PumpTurbineDPK As Double
    Dim LocalTurbineSpeed As Single
    Dim Pump1 As Pump

    PumpTurbineDPK = 0.0#

    Pump1 = JctObj(jct).JPump
    'pump is at special condition junction
    If JctObj(jct).SpecialConditionSolver > 0 Then
      Exit Function
    End If

    If CurrentTurbineSpeed > 0.0# Then
      LocalTurbineSpeed = CurrentTurbineSpeed
    Else
      LocalTurbineSpeed = Pump1.SpeedSolver
    End If

    ' The turbine curve is refreshed for the chosen speed before it is evaluated.
    Pump1.UpdatePATCurveData(LocalTurbineSpeed)

    PumpTurbineDPK = -1 * JctObj(jct).DesignFactor * Pump1.GetPumpAsTurbineDP(mdotTurbine, forceCoupled)

    Pump1 = Nothing
    PumpAsTurbineDP = PumpTurbineDPK

  End Function

  Friend Function GetPumpDischargePressure(ByRef jct As Integer, Optional ByRef ReturnStaticPressure As Boolean = False) As Single
    '-------------------------------------------------------------------------------
    ' Get the discharge pressure for the input junction at the end of the last 
    ' solution
    '-------------------------------------------------------------------------------

    If JctObj(jct).JctType <> JctTypeEnum.PumpSS Then
      ' Junctions that are not pumps return the default value, 0.
      Exit Function
    End If
    Dim iLeg As Integer, ipipe As Integer

    'get the correct pipe, get the discharge pressure from the pipes of the pump's leg
    If JctObj(jct).NumberOfPipes = 2 Then
      ipipe = JctObj(jct).PipeIndex(2)
    Else
      ipipe = JctObj(jct).PipeIndex(1)
    End If
    iLeg = PipeObj(ipipe).PipeInWhichLeg

    ' The solution variables of the discharge pipe's leg are transferred before the pipe's end-two
    ' stagnation pressure is read.
    XferSolutionVars(iLeg, True, True, False, 0)

    GetPumpDischargePressure = PipeObj(ipipe).OutputPressureStag(EndPointEnum.EndPointTwo)
    If ReturnStaticPressure = True Then
      ' The static conversion subtracts dynamic pressure at the full pipe flow, which is not
      ' divided by the number of parallel pumps.
      GetPumpDischargePressure = GetPumpDischargePressure - DynPressureInPipe_Fathom(PipeObj(ipipe).OutputFlowPipe, ipipe)
    End If
  End Function

  Friend Function GetPureFluidIR(ByRef FluidIndex As Integer) As Long

  End Function
  Private Function PumpKnownFlowHTExists() As Boolean
    Dim jct As Integer
    'identify whether a known flow heat transfer model exists for this pump
    PumpKnownFlowHTExists = False
    ' Returns True at the first fixed-flow pump with a positive thermal percentage, and False when
    ' there are no pumps or none qualifies.
    For jct = 1 To ComponentData.NumberOfComponentTypes(JctTypeEnum.PumpSS)
      If (JctPump(jct).JPump.IsFixedFlowPump And (JctPump(jct).JPump.ThermalPercentage > 0.0#)) Then
        PumpKnownFlowHTExists = True
        Exit For
      End If
    Next
  End Function

  Friend Function Re_Fathom(ByRef Pipe As Integer, ByRef mdot As Double, Optional ByRef UseEffVisc As Boolean = False) As Single
    ' calculates the Reynolds Number for a given flow in feet

    Dim EffectiveViscosity As Single
    ' Zero flow returns 0 early, before any division.
    If mdot = 0.0# Then
      Re_Fathom = 0.0#
      Exit Function
    End If

    With PipeObj(Pipe)
      If UseEffVisc = False Then
        ' Re = |mdot| * D / (A * mu); for example, 10 * 0.5 / (0.2 * 0.001) = 25000.
        Re_Fathom = (Abs(mdot) * .IDFeet(diaChangeEnum.diaSolverReduced)) / (.Area(diaChangeEnum.diaSolverReduced) * .mu)
      Else
        EffectiveViscosity = PipeViscosity(Pipe) 'If this is a slurry then return the effective viscosity
        ' A non-positive effective viscosity gives 0 rather than a division.
        If EffectiveViscosity > 0.0# Then
          Re_Fathom = (Abs(mdot) * .IDFeet(diaChangeEnum.diaSolverReduced)) / (.Area(diaChangeEnum.diaSolverReduced) * EffectiveViscosity)
        Else
          Re_Fathom = 0.0#
        End If
      End If
    End With


  End Function

  Public Function PumpIsFlowing(ByRef JctIndex As Integer) As Integer
    Dim LegIndex As Integer
    ' The leg is found from the pump's first connected pipe; a closed leg gives 0, and any other
    ' leg gives -1, the Visual Basic value of True.
    LegIndex = PipeObj(JctObj(JctIndex).PipeIndex(1)).PipeInWhichLeg

    ' if the pump is in a closed leg then return that 
    If SolverLegObj(LegIndex).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
      PumpIsFlowing = 0
    Else
      PumpIsFlowing = -1
    End If
  End Function

  Friend Function GetLogMeanTemperature(ByRef T_In As Double, ByRef T_Out As Double, ByRef T_Amb_Local As Double) As Double


    Dim DTAA As Double
    Dim DTA0 As Double

    DTAA = T_Amb_Local - T_Out
    DTA0 = T_Amb_Local - T_In

    ' The log-mean formula is used only when both ambient differences are nonzero, share a sign
    ' and differ. Example: ambient 100, inlet 20, outlet 60 gives (40 - 80) / ln(0.5) = 57.7, so
    ' the result is 42.3.
    If DTAA <> 0.0# And DTA0 <> 0.0# And DTAA * DTA0 > 0.0# And DTAA <> DTA0 Then
      GetLogMeanTemperature = T_Amb_Local - (DTAA - DTA0) / Log(DTAA / DTA0)
    Else
      ' In any other case, the inlet temperature is returned.
      GetLogMeanTemperature = T_In
    End If
  End Function
End Module
