' Checks each pipe's computed static pressure against its vapor pressure and posts a message
' wherever it is lower. For every pipe whose fluid has vapor data, the inlet and then the outlet
' pressure are fetched. In a transient (XTS) run, the whole time history is loaded and reduced to
' one value plus a time string by GetMaxMin2D. In a steady run, a single output value is read.
' Each value is compared with the pipe's vp entry for that end. A third, intermediate check runs
' only for multi-segment pipes that raised no inlet or outlet message.
Partial Module SolveMod

    ''' <summary>
    ''' Runs per pipe and builds messages through MessageManager, keyed by pipe number. It returns
    ''' nothing and changes no pipe data.
    ''' </summary>
    Private Sub ChkPipePress()
        'Check for pressure below vapor pressure

        Dim TransArr(,) As Double
        Dim IntCtr As Integer
        Dim proceed As Boolean = True
        Dim PipePress As Single
        Dim PipePressX As Single
        Dim ValueStr As String = vbNullString
        Dim ValueX As Double = 0
        Dim ValueXTimeStr As String = vbNullString
        Dim BoolVal As Boolean
        Dim ErrVal As Double
        Dim TempVal As Double
        Dim TempStr As String
        Dim PipeOutputArr() As Double = Nothing
        Dim VarIndex As Integer
        Dim VaporFluidIndex As Integer
        Dim ErrorIssued As Boolean

        ' With two or fewer variable properties, vapor data is looked up only at index 1, so the
        ' whole check is skipped when that entry is missing.
        If ComponentData.SystemData.VariableProperties <= 2 Then
            VarIndex = 1
            If Not VaporDataExists(VarIndex) Then Exit Sub
        End If

        ' Sized to MaxPipeIndex so GetPipeOutputVars results can be read back by pipe index
        ' (IntCtr), which starts at 1.
        ReDim PipeOutputArr(GlobalDeclarations.MaxPipeIndex)

        For IntCtr = 1 To GlobalDeclarations.MaxPipeIndex

            ' Reloaded for each pipe because the branches below overwrite VaporFluidIndex with -1
            ' before every output call.
            VaporFluidIndex = GlobalDeclarations.PipeObj(IntCtr).FluidIndex
            If VaporDataExists(VaporFluidIndex) = False Then
                Continue For
            End If

            ' ************** Check inlet

            Select Case GlobalDeclarations.FORMMDI.AnalysisType

                Case GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS

                    ' Re-dimensioned before every fetch so each call starts from a fresh array
                    ' spanning all transient time steps.
                    ReDim TransArr(1, ComponentData.TransientControl.TotalTimeSteps)
                    TempVal = 8
                    ValueStr = vbNullString
                    BoolVal = False
                    proceed = False
                    VarIndex = -1
                    VaporFluidIndex = -1
                    Call GetPipeOutputVarsTimeRange(TransArr, TempVal, ValueStr, IntCtr, BoolVal, proceed, VarIndex, VaporFluidIndex)

                    ' Besides ValueX, the time string written to ValueXTimeStr is kept, and the
                    ' message below shows it for the transient case.
                    Call GetMaxMin2D(TransArr, ComponentData.objtypesEnum.objtypePipe, IntCtr, 0, ValueX, vbNullString, ValueXTimeStr, -1, -1)
                    PipePressX = CSng(ValueX)

                Case GlobalDeclarations.analysisTypeEnum.analysisTypeSteady

                    TempVal = 8
                    ValueStr = vbNullString
                    BoolVal = False
                    proceed = False
                    VaporFluidIndex = -1
                    ErrVal = 3
                    Call GetPipeOutputVars(PipeOutputArr, TempVal, ValueStr, IntCtr, BoolVal, proceed, VaporFluidIndex, False, ErrVal)
                    ' GetPipeOutputVars fills an array indexed by pipe, so only this pipe's slot
                    ' is taken; the value is narrowed to Single for the comparison.
                    PipePressX = CSng(PipeOutputArr(IntCtr))

            End Select

            ' Reset for each pipe; either end raising a message suppresses the intermediate check
            ' further down.
            ErrorIssued = False

            TempVal = GlobalDeclarations.PipeObj(IntCtr).vp(1)
            ' Flags the inlet when its pressure is below vp(1) and also above the
            ' GetSpecialOutputFlags(0, True) value, so results at or below that value raise
            ' nothing. Example: with vp(1) = 2.5 and a pressure of 2.1 above the flag value, a
            ' message is added.
            If (PipePressX < TempVal) And PipePressX > GetSpecialOutputFlags(0, True) Then
                ErrorIssued = True
                ' The pressure is converted to preferred unit slot 6 for display only; the
                ' comparison above used the unconverted value.
                Dim DisplayPress As Single = ConvertPressure(PipePressX, "", ComponentData.ParameterData.PreferredUnits(6), -1)
                Dim details As New List(Of String)
                details.Add(GlobalDeclarations.PipeObj(IntCtr).NumberAndName(False, 1, True))
                ' The details list order is pipe name, then pressure with its unit, then
                ' (transient only) the time in parentheses.
                details.Add(FormattedNumber(DisplayPress, Math.Abs(DisplayPress), Math.Abs(DisplayPress), ComponentData.OutputData.Digits) & " " & GetCustomDisplayUnit(6, ComponentData.ParameterData.PreferredUnits(6)))
                Dim is2D As Boolean = False
                ' Transient messages are marked 2D and carry the time at which the value was
                ' found.
                If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Then
                    is2D = True
                    details.Add(AddParen(ValueXTimeStr & " " & GetCustomDisplayUnit(24, ComponentData.OutputData.TimeFormat), False))
                End If
                GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeInletStaticPressureLowerVapor, details,
                            GlobalDeclarations.PipeObj(IntCtr).Number, is2D)
            End If

            ' ************* Check outlet

            Select Case GlobalDeclarations.FORMMDI.AnalysisType

                ' Same fetch as the inlet block, with output selector 9 in place of 8.
                Case GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS

                    ReDim TransArr(1, ComponentData.TransientControl.TotalTimeSteps)
                    TempVal = 9
                    ValueStr = vbNullString
                    BoolVal = False
                    proceed = False
                    VarIndex = -1
                    VaporFluidIndex = -1
                    Call GetPipeOutputVarsTimeRange(TransArr, TempVal, ValueStr, IntCtr, BoolVal, proceed, VarIndex, VaporFluidIndex)

                    Call GetMaxMin2D(TransArr, ComponentData.objtypesEnum.objtypePipe, IntCtr, 0, ValueX, vbNullString, ValueXTimeStr, -1, -1)
                    PipePressX = CSng(ValueX)

                Case GlobalDeclarations.analysisTypeEnum.analysisTypeSteady

                    TempVal = 9
                    ValueStr = vbNullString
                    BoolVal = False
                    proceed = False
                    VaporFluidIndex = -1
                    ErrVal = 3
                    Call GetPipeOutputVars(PipeOutputArr, TempVal, ValueStr, IntCtr, BoolVal, proceed, VaporFluidIndex, False, ErrVal)
                    PipePressX = CSng(PipeOutputArr(IntCtr))

            End Select

            ' The outlet is compared with vp(2), the pipe's second vapor pressure entry.
            TempVal = GlobalDeclarations.PipeObj(IntCtr).vp(2)
            If (PipePressX < TempVal) And PipePressX > GetSpecialOutputFlags(0, True) Then
                ErrorIssued = True
                Dim DisplayPress As Single = ConvertPressure(PipePressX, "", ComponentData.ParameterData.PreferredUnits(6), -1)
                Dim details As New List(Of String)
                details.Add(GlobalDeclarations.PipeObj(IntCtr).NumberAndName(False, 1, True))
                details.Add(FormattedNumber(DisplayPress, Math.Abs(DisplayPress), Math.Abs(DisplayPress), ComponentData.OutputData.Digits) & " " & GetCustomDisplayUnit(6, ComponentData.ParameterData.PreferredUnits(6)))
                Dim is2D As Boolean = False
                If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Then
                    is2D = True
                    details.Add(AddParen(ValueXTimeStr & " " & GetCustomDisplayUnit(24, ComponentData.OutputData.TimeFormat), False))
                End If
                ' Uses the outlet message type and sets ErrorIssued, so a pipe flagged at only its
                ' outlet still skips the intermediate check.
                GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeOutletStaticPressureLowerVapor, details,
                            GlobalDeclarations.PipeObj(IntCtr).Number, is2D)
            End If

            ' Runs only when neither end produced a message and the pipe has more than one length
            ' segment. With a single segment, only the two ends are checked.
            If ErrorIssued = False And GlobalDeclarations.PipeObj(IntCtr).NumLengthSegments > 1 Then

                Select Case GlobalDeclarations.FORMMDI.AnalysisType

                    Case GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS

                        ReDim TransArr(1, ComponentData.TransientControl.TotalTimeSteps)
                        ' Output selector 15 is fetched the same way as for the ends. The
                        ' transient time string is overwritten here, so the message shows this
                        ' value's time.
                        TempVal = 15
                        ValueStr = vbNullString
                        BoolVal = False
                        proceed = False
                        VarIndex = -1
                        VaporFluidIndex = -1
                        Call GetPipeOutputVarsTimeRange(TransArr, TempVal, ValueStr, IntCtr, BoolVal, proceed, VarIndex, VaporFluidIndex)

                        Call GetMaxMin2D(TransArr, ComponentData.objtypesEnum.objtypePipe, IntCtr, 0, ValueX, vbNullString, ValueXTimeStr, -1, -1)
                        PipePressX = CSng(ValueX)

                    Case GlobalDeclarations.analysisTypeEnum.analysisTypeSteady

                        TempVal = 15
                        ValueStr = vbNullString
                        BoolVal = False
                        proceed = False
                        VaporFluidIndex = -1
                        ErrVal = 3
                        Call GetPipeOutputVars(PipeOutputArr, TempVal, ValueStr, IntCtr, BoolVal, proceed, VaporFluidIndex, False, ErrVal)
                        PipePressX = CSng(PipeOutputArr(IntCtr))

                End Select

                ' The threshold is Minimum of the inlet and outlet vapor pressures, so one limit
                ' is applied to the intermediate value.
                PipePress = CSng(Minimum(GlobalDeclarations.PipeObj(IntCtr).vp(1), GlobalDeclarations.PipeObj(IntCtr).vp(2)))
                ' The same special-flag lower bound applies as for the ends. No ErrorIssued update
                ' is needed here because this is the last check for the pipe.
                If (PipePressX < PipePress) And PipePressX > GetSpecialOutputFlags(0, True) Then
                    Dim details As New List(Of String)
                    Dim DisplayPress As Single = ConvertPressure(PipePressX, "", ComponentData.ParameterData.PreferredUnits(6), -1)
                    details.Add(GlobalDeclarations.PipeObj(IntCtr).NumberAndName(False, 1, True))
                    details.Add(FormattedNumber(DisplayPress, Math.Abs(DisplayPress), Math.Abs(DisplayPress), ComponentData.OutputData.Digits) & " " & GetCustomDisplayUnit(6, ComponentData.ParameterData.PreferredUnits(6)))
                    DisplayPress = ConvertPressure(PipePressX, "", ComponentData.ParameterData.PreferredUnits(6), -1)
                    Dim is2D As Boolean = False
                    If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Then
                        is2D = True
                        details.Add(AddParen(ValueXTimeStr & " " & GetCustomDisplayUnit(24, ComponentData.OutputData.TimeFormat), False))
                    End If
                    ' Uses the intermediate-elevation message type, with the same details layout
                    ' and 2D flag as the end messages.
                    GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeIntermediateElevStaticPressureLowerVapor, details,
                        GlobalDeclarations.PipeObj(IntCtr).Number, is2D)
                End If

            End If

        Next IntCtr

    End Sub


End Module
