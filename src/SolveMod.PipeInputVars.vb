' Fills a caller's string array with display text for one pipe input variable, one entry per row,
' for output grids and dialogs. GetPipeInputVars first settles the time step and whether lookups
' go by scenario. It then picks a row range from Index and branches on InputType. For each row it
' asks GetPipeIndexOrValueFromOutFile for the pipe number, then reads the text from PipeObj, or
' writes the NA text when no pipe is found. In a multi-scenario projection, size, material type,
' diameter and coating text can instead come from the optimization output in MSOptPipeOutput,
' through GetPipeOptInputVars. TempStrArray is written only at indices StartNode to EndNode, so it
' must reach at least EndNode.
#Region "Imports"
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Math
#End Region

Partial Module SolveMod


    ''' <summary>
    ''' InputType picks the variable, and Index picks the rows: a positive value means one pipe, -1
    ''' means the rows of MSPipeOutput, and any other value means every pipe up to MaxPipeIndex.
    ''' DataType 1 marks the multi-scenario output dialog. DataType 2 makes the optimized-value
    ''' branches behave as if no multi-scenario display were active. The caller's TimeStep survives
    ''' only in a transient run with DataType 1, because every other path overwrites it. An
    ''' InputType with no matching Case writes nothing.
    ''' </summary>
    Friend Sub GetPipeInputVars(ByRef TempStrArray() As String, ByRef InputType As Integer, ByRef Index As Integer, Optional ByRef DataType As Integer = 0, Optional ByVal TimeStep As Integer = -1)
        Dim StartNode As Integer
        Dim EndNode As Integer
        Dim i As Integer
        Dim Temp As String
        Dim PipeNum As Integer
        Dim Value As Double
        Dim MaxCols As Integer
        Dim ModelStatus As Integer
        ' ByScen and TimeStep are passed on only by the status lookup; every other variable reads
        ' with step 0 and ByScen False.
        Dim ByScen As Boolean
        'To get at information from outputs when not tied to curent time step 
        '(used for step output dialog for ex., also defaults to steady)
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            ByScen = False
            TimeStep = 0
        Else
            If DataType = 1 Then 'Set up for multi-scenario output display
                ByScen = False
            Else
                ByScen = True
                If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then
                    TimeStep = FORMVisual.CurrentStep
                Else
                    TimeStep = FORMOutput.CurrentStep
                End If
            End If
        End If

        ' For a single pipe every loop runs once with i equal to Index, so TempStrArray(Index) is
        ' the only slot written; for example, Index 3 gives StartNode = EndNode = 3.
        If Index > 0 Then   'Individual pipe
            StartNode = Index
            EndNode = Index
        Else
            If Index = -1 Then  'global use value on output grid
                StartNode = 1
                ' Each output-grid row carries its own object tag and scenario index, which the
                ' optimized-value branches read further down.
                EndNode = MSPipeOutput.NumItems
            Else                'run for all pipes
                StartNode = 1
                ' Index 0, or any negative value other than -1, walks every pipe from 1 to
                ' MaxPipeIndex.
                EndNode = MaxPipeIndex
            End If
        End If


        Select Case InputType
            Case InputVariablesEnum.FlowPipeIV
                ' Builds a scientific-notation pattern with Digits - 1 places after the point. For
                ' example, Digits 4 gives MaxCols 3 and the pattern 0.000E+00, so 12.5 shows as
                ' 1.250E+01. Digits 1 leaves the loop empty and gives 0.E+00.
                Temp = "0."
                MaxCols = ComponentData.OutputData.Digits - 1
                For i = 1 To MaxCols
                    Temp = Temp & "0"
                Next i
                Temp = Temp & "E+00"
                For i = StartNode To EndNode
                    ' Only PipeNum is used from this call. A PipeNum of zero or less means no pipe
                    ' belongs to row i, and that row gets the NA text instead of a value; most
                    ' branches below follow this pattern.
                    GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                    If PipeNum > 0 Then
                        ' The absolute value of OutputFlowPipe is passed through Re_Fathom before
                        ' formatting, so the flow's sign never appears in the text.
                        TempStrArray(i) = Format(Re_Fathom(PipeNum, Abs(PipeObj(PipeNum).OutputFlowPipe), False), Temp)
                    Else
                        TempStrArray(i) = GetSpecialOutputTextNA()
                    End If
                Next i
            Case InputVariablesEnum.RoughnessPipeIV
                For i = StartNode To EndNode
                    GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                    If PipeNum > 0 Then
                        ' Type and value are both read through the solver selector
                        ' diaChangeEnum.diaSolver, and each type builds its own text around the
                        ' ToSTR value. There is no Case Else, so a type not listed leaves
                        ' TempStrArray(i) as the caller passed it.
                        Select Case PipeObj(PipeNum).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                            Case RoughEnum.diaEpsD, RoughEnum.diaUserInput
                                Temp = PipeObj(PipeNum).RoughnessUnitsSelect(diaChangeEnum.diaSolver)
                                ' The units text is trimmed so that a single space separates it
                                ' from the number.
                                TempStrArray(i) = ToSTR(PipeObj(PipeNum).RoughnessSelect(diaChangeEnum.diaSolver)) & " " & Temp.Trim
                            Case RoughEnum.diaEps
                                TempStrArray(i) = "(Eps/D)= " & ToSTR(PipeObj(PipeNum).RoughnessSelect(diaChangeEnum.diaSolver))
                            Case RoughEnum.diaSmooth
                                ' Smooth and Frictionless carry no number; their text comes from
                                ' LanguageObj in the pipe specs group.
                                TempStrArray(i) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Smooth")
                            Case RoughEnum.diaHW
                                TempStrArray(i) = "CHW= " & ToSTR(PipeObj(PipeNum).RoughnessSelect(diaChangeEnum.diaSolver))
                            Case RoughEnum.diaUserF
                                TempStrArray(i) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "User f") & "= " & ToSTR(PipeObj(PipeNum).RoughnessSelect(diaChangeEnum.diaSolver))
                            Case RoughEnum.diaNone
                                TempStrArray(i) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Frictionless")
                            Case RoughEnum.diaColebrookWhiten
                                ' Only the roughness type is passed to GetRoughText for
                                ' Colebrook-White and Manning, not the roughness value.
                                TempStrArray(i) = Pipe_Mod.GetRoughText(PipeObj(PipeNum).RoughnessTypeSelect(diaChangeEnum.diaSolver))
                            Case RoughEnum.diaManningE
                                TempStrArray(i) = GetRoughText(PipeObj(PipeNum).RoughnessTypeSelect(diaChangeEnum.diaSolver))
                            Case RoughEnum.diaWeymouth
                                ' Weymouth and Panhandle label the value with the method name, in
                                ' the same way that CHW and Eps/D label theirs.
                                TempStrArray(i) = "(Weymouth)= " & ToSTR(PipeObj(PipeNum).RoughnessSelect(diaChangeEnum.diaSolver))
                            Case RoughEnum.diaPanhandle
                                TempStrArray(i) = "(Panhandle)= " & ToSTR(PipeObj(PipeNum).RoughnessSelect(diaChangeEnum.diaSolver))
                        End Select
                    Else
                        TempStrArray(i) = GetSpecialOutputTextNA()
                    End If
                Next i
            Case InputVariablesEnum.HTModelIV
                For i = StartNode To EndNode
                    GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                    If PipeNum > 0 Then
                        ' When XTSEnabled is set, every pipe reads as Adiabatic whatever its own
                        ' model. As with roughness, a model not listed below leaves the entry
                        ' unchanged.
                        Dim htt As HT = PipeObj(PipeNum).HeatTransferModel
                        If XTSEnabled Then htt = HT.Adiabatic
                        Select Case htt
                            Case HT.Isothermal
                                TempStrArray(i) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Isothermal")
                            Case HT.Adiabatic
                                TempStrArray(i) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Adiabatic")
                            Case HT.HeatFlux
                                TempStrArray(i) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Constant Flux")
                            Case HT.FixedHeatRate
                                TempStrArray(i) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Constant Rate")
                            Case HT.Convection
                                TempStrArray(i) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Convection")
                            Case HT.Convection_HeatFlux
                                TempStrArray(i) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Convection & Heat Flux")
                            Case HT.Convection_HeatTrace
                                TempStrArray(i) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Convection With Heat Trace")
                            Case HT.BuriedPipe
                                TempStrArray(i) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Buried Pipe")

                        End Select
                    Else
                        TempStrArray(i) = GetSpecialOutputTextNA()
                    End If
                Next i
            Case InputVariablesEnum.FluidNameIV
                For i = StartNode To EndNode
                    GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                    If PipeNum > 0 Then
                        ' With VariableProperties set to 1, each pipe carries its own fluid name.
                        ' Otherwise the name comes from the project fluid list at the pipe's
                        ' FluidIndex.
                        If ComponentData.SystemData.VariableProperties = 1 Then
                            TempStrArray(i) = PipeObj(PipeNum).FluidName
                        Else
                            If PipeObj(PipeNum).FluidIndex > 0 Then
                                TempStrArray(i) = ComponentData.SystemData.ProjectFluid(PipeObj(PipeNum).FluidIndex).FluidName
                            Else
                                ' A FluidIndex of zero or less shows the fixed word Undefined,
                                ' which is not passed through LanguageObj.
                                TempStrArray(i) = "Undefined"
                            End If
                        End If
                    Else
                        TempStrArray(i) = GetSpecialOutputTextNA()
                    End If
                Next i
            Case InputVariablesEnum.JunctionsIV
                For i = StartNode To EndNode
                    GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                    If PipeNum > 0 Then
                        ' The pattern ###0 prints each label as a whole number without group
                        ' separators; for example, labels 12 and 7 give "12, 7".
                        TempStrArray(i) = Format(PipeObj(PipeNum).UpstreamJctLabel, "###0") & ", " & _
                        Format(PipeObj(PipeNum).DownstreamJctLabel, "###0")
                    Else
                        TempStrArray(i) = GetSpecialOutputTextNA()
                    End If
                Next i
            Case InputVariablesEnum.MaterialIV
                For i = StartNode To EndNode
                    GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                    If PipeNum > 0 Then
                        ' A blank material name falls back to the text for the pipe's Geometry.
                        If EmptyString(PipeObj(PipeNum).Material) Then
                            TempStrArray(i) = GeometryText(PipeObj(PipeNum).Geometry)
                        Else
                            TempStrArray(i) = PipeObj(PipeNum).Material
                        End If
                    Else
                        TempStrArray(i) = GetSpecialOutputTextNA()
                    End If
                Next i
            Case InputVariablesEnum.SizeIV
                ' When automated sizing is used anywhere, the size comes from one of three
                ' sources: the base Size for the multi-scenario dialog, the solver size for
                ' current data, or the optimization output for projections.
                If IsAutomatedSizingUsedAny() Then
                    If DataType = 1 Then    'From multi-scenario output dialog
                        ' Unlike most loops, rows with no pipe are skipped rather than set to the
                        ' NA text, so they keep whatever the caller left in them.
                        For i = StartNode To EndNode
                            GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                            If PipeNum > 0 Then
                                TempStrArray(i) = PipeObj(PipeNum).Size
                            End If
                        Next i
                    Else
                        'Show custom size if not a sized pipe
                        'or if we are showing current scenario data
                        'projections do not show an optimized file size, show base scenario
                        If (ComponentData.OutputData.MultiScenDisplay = 0) Or (DataType = 2) Then
                            ' A solver size is shown only when OptimizeFlag is 4 or more; any
                            ' other pipe, and any row with no pipe, shows the NA text.
                            For i = StartNode To EndNode
                                GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                                If PipeNum > 0 AndAlso PipeObj(PipeNum).OptimizeFlag >= 4 Then
                                    TempStrArray(i) = PipeObj(PipeNum).SolverSize
                                Else
                                    TempStrArray(i) = GetSpecialOutputTextNA()
                                End If
                            Next i
                        Else 'In projections show optimized values if available
                            ' A NumTags of zero ends the whole Sub at once, so no row of
                            ' TempStrArray is written. Tags and TempStr are sized NumTags + 1 and
                            ' used from index 1, which matches the row numbers of MSOptPipeOutput.
                            Dim NumTags As Integer = MSOptPipeOutput.NumItems
                            If NumTags = 0 Then Exit Sub
                            Dim Tags(NumTags) As Integer
                            Dim Row As Integer
                            For Row = 1 To NumTags
                                ' Copies each optimization row's default member into Tags, which
                                ' is the input GetPipeOptInputVars reads.
                                Tags(Row) = MSOptPipeOutput(Row)
                            Next Row
                            Dim SingleObj As Boolean
                            Dim ObjectTag As Integer
                            Dim ScenIndex As Integer
                            Dim OptRow As Integer
                            ' For one pipe, the optimization row is found up front from the pipe's
                            ' Number and the current scenario. For Index -1 and for all pipes,
                            ' OptRow is -1 and rows are matched inside the loop instead. SingleObj
                            ' is True only for Index -1.
                            If Index > 0 Then
                                SingleObj = False
                                ObjectTag = PipeObj(Index).Number
                                ScenIndex = ComponentData.ScenarioMgr.CurrentNumber
                                OptRow = MSOptPipeOutput.GetRowFromTag(ObjectTag, ScenIndex)
                            Else
                                If Index = -1 Then
                                    SingleObj = True
                                    OptRow = -1
                                Else
                                    SingleObj = False
                                    OptRow = -1
                                End If
                            End If
                            Dim TempStr(NumTags) As String
                            Dim VarType As OutputValueEnum = OutputValueEnum.optRawValues
                            ' GetPipeOptInputVars fills TempStr by optimization row with the kind
                            ' of value named by VarType, here optRawValues. OptRow and SingleObj
                            ' are passed as set above.
                            GetPipeOptInputVars(NumTags, Tags, TempStr, VarType, OptRow, SingleObj)
                            For i = StartNode To EndNode
                                ' For a single pipe nothing changes here: ObjectTag and ScenIndex
                                ' keep the values set before the loop, and i equals Index.
                                If Index > 0 Then
                                Else
                                    If Index = -1 Then
                                        ' Output-grid rows take the tag and scenario stored on the
                                        ' row, so the same pipe can match different optimization
                                        ' rows in different scenarios. The all-pipes case always
                                        ' uses the current scenario.
                                        ObjectTag = MSPipeOutput.ObjTag(i)
                                        ScenIndex = MSPipeOutput.ScenIndex(i)
                                    Else
                                        ObjectTag = PipeObj(i).Number
                                        ScenIndex = ComponentData.ScenarioMgr.CurrentNumber
                                    End If
                                End If
                                ' A tag and scenario pair with no optimization row gives a Row of
                                ' zero or less, and that entry shows the NA text.
                                Row = MSOptPipeOutput.GetRowFromTag(ObjectTag, ScenIndex)
                                If Row > 0 Then
                                    TempStrArray(i) = TempStr(Row)
                                Else
                                    TempStrArray(i) = GetSpecialOutputTextNA()
                                End If
                            Next i
                        End If
                    End If
                Else
                    ' Without automated sizing, each found pipe shows its base Size, and rows with
                    ' no pipe show the NA text.
                    For i = StartNode To EndNode
                        GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                        If PipeNum > 0 Then
                            TempStrArray(i) = PipeObj(PipeNum).Size
                        Else
                            TempStrArray(i) = GetSpecialOutputTextNA()
                        End If
                    Next i
                End If

            Case InputVariablesEnum.MaterialTypeIV
                ' Material type uses the same three sources as size: the base MaterialType for the
                ' multi-scenario dialog, SolverMaterialType for current data, and optMaterial
                ' values from the optimization output for projections.
                If IsAutomatedSizingUsedAny() Then
                    If DataType = 1 Then    'From multi-scenario output dialog
                        For i = StartNode To EndNode
                            GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                            If PipeNum > 0 Then
                                TempStrArray(i) = PipeObj(PipeNum).MaterialType
                            End If
                        Next i
                    Else
                        'Show solver material type if current scenario data
                        'projections do not have a solver material type, show base scenario
                        If (ComponentData.OutputData.MultiScenDisplay = 0) Or (DataType = 2) Then
                            ' Unlike size, there is no OptimizeFlag test here, so every found pipe
                            ' shows its SolverMaterialType. Rows with no pipe are left unchanged
                            ' rather than set to the NA text.
                            For i = StartNode To EndNode
                                GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                                If PipeNum > 0 Then
                                    TempStrArray(i) = PipeObj(PipeNum).SolverMaterialType
                                End If
                            Next i
                        Else    'In projections show optimized values if available
                            ' This follows the size projection lookup, but asks
                            ' GetPipeOptInputVars for optMaterial. A NumTags of zero again leaves
                            ' the Sub before any row is written.
                            Dim NumTags As Integer = MSOptPipeOutput.NumItems
                            If NumTags = 0 Then Exit Sub
                            Dim Tags(NumTags) As Integer
                            Dim Row As Integer
                            For Row = 1 To NumTags
                                Tags(Row) = MSOptPipeOutput(Row)
                            Next Row
                            Dim SingleObj As Boolean
                            Dim ObjectTag As Integer
                            Dim ScenIndex As Integer
                            Dim OptRow As Integer
                            If Index > 0 Then
                                SingleObj = False
                                ObjectTag = PipeObj(Index).Number
                                ScenIndex = ComponentData.ScenarioMgr.CurrentNumber
                                OptRow = MSOptPipeOutput.GetRowFromTag(ObjectTag, ScenIndex)
                            Else
                                If Index = -1 Then
                                    SingleObj = True
                                    OptRow = -1
                                Else
                                    SingleObj = False
                                    OptRow = -1
                                End If
                            End If
                            Dim TempStr(NumTags) As String
                            Dim VarType As OutputValueEnum = OutputValueEnum.optMaterial
                            GetPipeOptInputVars(NumTags, Tags, TempStr, VarType, OptRow, SingleObj)
                            For i = StartNode To EndNode
                                ' For a single pipe, the tag and scenario found before the loop
                                ' are reused.
                                If Index > 0 Then
                                Else
                                    If Index = -1 Then
                                        ObjectTag = MSPipeOutput.ObjTag(i)
                                        ScenIndex = MSPipeOutput.ScenIndex(i)
                                    Else
                                        ObjectTag = PipeObj(i).Number
                                        ScenIndex = ComponentData.ScenarioMgr.CurrentNumber
                                    End If
                                End If
                                Row = MSOptPipeOutput.GetRowFromTag(ObjectTag, ScenIndex)
                                If Row > 0 Then
                                    TempStrArray(i) = TempStr(Row)
                                Else
                                    TempStrArray(i) = GetSpecialOutputTextNA()
                                End If
                            Next i
                        End If
                    End If
                Else
                    ' Without automated sizing, each found pipe shows its base MaterialType, and
                    ' rows with no pipe show the NA text.
                    For i = StartNode To EndNode
                        GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                        If PipeNum > 0 Then
                            TempStrArray(i) = PipeObj(PipeNum).MaterialType
                        Else
                            TempStrArray(i) = GetSpecialOutputTextNA()
                        End If
                    Next i
                End If
            Case InputVariablesEnum.LabelIV
                For i = StartNode To EndNode
                    GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                    If PipeNum > 0 Then
                        TempStrArray(i) = PipeObj(PipeNum).Name
                    Else
                        TempStrArray(i) = GetSpecialOutputTextNA()
                    End If
                Next i
            Case InputVariablesEnum.StatusIV
                For i = StartNode To EndNode
                    ' Status is the only variable read at TimeStep and by scenario, so in a
                    ' transient run it follows the displayed step.
                    GetPipeIndexOrValueFromOutFile(Index, i, InputType, TimeStep, ByScen, PipeNum, Value)
                    If PipeNum > 0 Then
                        ModelStatus = PipeObj(PipeNum).ModelStatus
                    Else
                        ' When no pipe matches row i, the status code comes from
                        ' GetSpecCondAndStatus for pipe row i at the same time step, instead of
                        ' the NA text.
                        ModelStatus = GetSpecCondAndStatus(ComponentData.objtypesEnum.objtypePipe, i,
                                                                    143, TimeStep)
                    End If
                    ' The English texts set here double as keys for LanguageObj below, so editing
                    ' one changes which translation is found. Any code not listed takes the Case
                    ' Else text.
                    Select Case ModelStatus
                        Case ClosStatEnum.CLOSCODE_NONE
                            Temp = "Normal"
                        Case ClosStatEnum.CLOSCODE_USER
                            Temp = "Closed By User"
                        Case ClosStatEnum.CLOSCODE_JUNC, ClosStatEnum.CLOSCODE_PUMP
                            Temp = "Closed By"
                        Case ClosStatEnum.CLOSCODE_FAILED
                            Temp = "Failed Closed"
                        Case ClosStatEnum.CLOSCODE_FAILED_OPEN
                            Temp = "Failed Open"
                        Case ClosStatEnum.CLOSCODE_INDETERMINENT
                            Temp = "Indeterminent"
                        Case Else
                            Temp = "Unavilable"
                    End Select
                    ' For a junction or pump closure, the translated "Closed By" is followed by
                    ' the closing object from FirstClsBy. A row with no pipe has no PipeClosedBy
                    ' to read, so it uses "Another Object". Every other status is translated as a
                    ' whole through its English key.
                    If LanguageObj.OutputLanguage > 0 Then
                        If ModelStatus = ClosStatEnum.CLOSCODE_JUNC Or ModelStatus = ClosStatEnum.CLOSCODE_PUMP Then
                            If PipeNum > 0 Then
                                Temp = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By") & " " & _
                                       FirstClsBy(PipeObj(PipeNum).PipeClosedBy)
                            Else
                                Temp = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By") & " " & _
                                        LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Another Object")
                            End If
                        Else
                            Temp = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, Temp)
                        End If
                    Else
                        ' With OutputLanguage 0 the English text is kept and only the closing
                        ' object is appended; for example, a pipe closed by a junction reads
                        ' "Closed By" followed by FirstClsBy of its PipeClosedBy.
                        If ModelStatus = ClosStatEnum.CLOSCODE_JUNC Or ModelStatus = ClosStatEnum.CLOSCODE_PUMP Then
                            If PipeNum > 0 Then
                                'Should set up so only first object is used (have seen extra characters)
                                Temp = Temp & " " & FirstClsBy(PipeObj(PipeNum).PipeClosedBy)
                            Else
                                Temp = Temp & " Another Object"
                            End If
                        End If
                    End If
                    ' Temp is set on every path through the Select, so each row in the range gets
                    ' a status text.
                    TempStrArray(i) = Temp
                Next i
            Case InputVariablesEnum.DiaOptIV    'projections do not show an optimized file size, show base scenario
                ' Without a multi-scenario display, or when DataType is 2, the base Size is shown,
                ' and rows with no pipe are left unchanged. Projections instead read optDiameter
                ' values, matched by tag and scenario as in the size branch.
                If (ComponentData.OutputData.MultiScenDisplay = 0) Or (DataType = 2) Then
                    For i = StartNode To EndNode
                        GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                        If PipeNum > 0 Then
                            TempStrArray(i) = PipeObj(PipeNum).Size
                        End If
                    Next i
                Else 'In projections show optimized values if available
                    Dim NumTags As Integer = MSOptPipeOutput.NumItems
                    ' A NumTags of zero exits before any row is written, which leaves TempStrArray
                    ' as the caller passed it.
                    If NumTags = 0 Then Exit Sub
                    Dim Tags(NumTags) As Integer
                    Dim Row As Integer
                    For Row = 1 To NumTags
                        Tags(Row) = MSOptPipeOutput(Row)
                    Next Row
                    Dim SingleObj As Boolean
                    Dim ObjectTag As Integer
                    Dim ScenIndex As Integer
                    Dim OptRow As Integer
                    If Index > 0 Then
                        SingleObj = False
                        ObjectTag = PipeObj(Index).Number
                        ScenIndex = ComponentData.ScenarioMgr.CurrentNumber
                        OptRow = MSOptPipeOutput.GetRowFromTag(ObjectTag, ScenIndex)
                    Else
                        If Index = -1 Then
                            SingleObj = True
                            OptRow = -1
                        Else
                            SingleObj = False
                            OptRow = -1
                        End If
                    End If
                    Dim TempStr(NumTags) As String
                    Dim VarType As OutputValueEnum = OutputValueEnum.optDiameter
                    ' optDiameter makes GetPipeOptInputVars fill TempStr with the optimized
                    ' diameter text for each optimization row.
                    GetPipeOptInputVars(NumTags, Tags, TempStr, VarType, OptRow, SingleObj)
                    For i = StartNode To EndNode
                        If Index > 0 Then
                        Else
                            If Index = -1 Then
                                ObjectTag = MSPipeOutput.ObjTag(i)
                                ScenIndex = MSPipeOutput.ScenIndex(i)
                            Else
                                ObjectTag = PipeObj(i).Number
                                ScenIndex = ComponentData.ScenarioMgr.CurrentNumber
                            End If
                        End If
                        ' Rows with no optimized result for their tag and scenario fall back to
                        ' the NA text.
                        Row = MSOptPipeOutput.GetRowFromTag(ObjectTag, ScenIndex)
                        If Row > 0 Then
                            TempStrArray(i) = TempStr(Row)
                        Else
                            TempStrArray(i) = GetSpecialOutputTextNA()
                        End If
                    Next i
                End If

            Case InputVariablesEnum.TypeOptIV

                ' Coating follows the diameter pattern: the base MaterialType when there is no
                ' multi-scenario display or DataType is 2, with rows without a pipe left
                ' unchanged; otherwise optCoating values from the optimization output.
                If (ComponentData.OutputData.MultiScenDisplay = 0) Or (DataType = 2) Then
                    For i = StartNode To EndNode
                        GetPipeIndexOrValueFromOutFile(Index, i, InputType, 0, False, PipeNum, Value)
                        If PipeNum > 0 Then
                            TempStrArray(i) = PipeObj(PipeNum).MaterialType
                        End If
                    Next i
                Else 'In projections show optimized values if available
                    Dim NumTags As Integer = MSOptPipeOutput.NumItems
                    ' As in the other projection branches, an empty optimization output ends the
                    ' Sub with nothing written.
                    If NumTags = 0 Then Exit Sub
                    Dim Tags(NumTags) As Integer
                    Dim Row As Integer
                    For Row = 1 To NumTags
                        Tags(Row) = MSOptPipeOutput(Row)
                    Next Row
                    Dim SingleObj As Boolean
                    Dim ObjectTag As Integer
                    Dim ScenIndex As Integer
                    Dim OptRow As Integer
                    If Index > 0 Then
                        SingleObj = False
                        ObjectTag = PipeObj(Index).Number
                        ScenIndex = ComponentData.ScenarioMgr.CurrentNumber
                        OptRow = MSOptPipeOutput.GetRowFromTag(ObjectTag, ScenIndex)
                    Else
                        If Index = -1 Then
                            SingleObj = True
                            OptRow = -1
                        Else
                            SingleObj = False
                            OptRow = -1
                        End If
                    End If
                    Dim TempStr(NumTags) As String
                    Dim VarType As OutputValueEnum = OutputValueEnum.optCoating
                    ' optCoating makes GetPipeOptInputVars fill TempStr with the optimized coating
                    ' text, which is matched to rows in the same way as diameter.
                    GetPipeOptInputVars(NumTags, Tags, TempStr, VarType, OptRow, SingleObj)
                    For i = StartNode To EndNode
                        If Index > 0 Then
                        Else
                            If Index = -1 Then
                                ObjectTag = MSPipeOutput.ObjTag(i)
                                ScenIndex = MSPipeOutput.ScenIndex(i)
                            Else
                                ObjectTag = PipeObj(i).Number
                                ScenIndex = ComponentData.ScenarioMgr.CurrentNumber
                            End If
                        End If
                        Row = MSOptPipeOutput.GetRowFromTag(ObjectTag, ScenIndex)
                        If Row > 0 Then
                            TempStrArray(i) = TempStr(Row)
                        Else
                            TempStrArray(i) = GetSpecialOutputTextNA()
                        End If
                    Next i
                End If
        End Select
    End Sub

End Module
