Imports Northwoods.Go
Imports GOC = Northwoods.Go
Imports EGIS.ShapeFileLib
Imports DevExpress.Utils

Partial Module Graphics

#Region "Get Data Values"

    '======================================================================================
    'Purpose:  Used for Pipe outputs by GetVROutputVariables.
    'Inputs:   ObjType:    determines what object we are getting the output of.
    '          GroupEnum:  Index of VisualOutput.NumVRParamGroups() which describes all output params for this object type
    'Outputs:  Returned value is a dictionary consisting of:
    '          Key:        index of output variable (types parameter ID) for a particular pipe.
    '          Value:      dictionary with Key = pipe index
    '                      Value = pipe output value.
    'Effects:  Places the current value for every pipe output parameter into a dictionary
    '          which is then returned to the calling procedure.

    '        TimeStep:  Value is ignored unless displaying a spatial visual report.  In the latter
    '          case, provides the 1-based time step index for which the output data is relevant

    Private Function GetAllSelectedPipeVRParamValues(ByVal ObjType As objtypesEnum,
                                                     ByVal GroupEnum As VisualReportControl_Form.OutputParamGroupEnum,
                                                     ByRef TimeStep As Integer) As Dictionary(Of Integer,
                                                                                                 Dictionary(Of Integer, String))

        ' In EXE mode any runtime error skips to the next statement. A failed lookup or duplicate
        ' Add leaves the affected entries holding only what was written so far.
        If EXE_Mode Then On Error Resume Next

        Dim k As Integer
        Dim w As Integer
        Dim IndexObject As transFilePipeEnum
        Dim UsesUnits As Boolean
        Dim OutputUnits As String

        ' CurrentVRImage picks the row of every per-image array below. Only the values 0, 1 and 2
        ' fetch data; any other value leaves all numeric results at 0.
        Dim TransientIndex As Integer = VisualOutput.CurrentVRImage
        Dim VarObject As Integer

        Dim maxvariables() As Integer                'from VisualOutput data structure
        Dim varids(,) As Integer                     'from VisualOutput data structure
        Dim varunits(,) As String                    'from VisualOutput data structure
        Dim ListOfOutputParams() As OutputParameter  'local object list from form--corresponds to one of the groups above
        Dim VarDictionary As New Dictionary(Of Integer, Dictionary(Of Integer, String))   'local dictionary to store result
        Dim UnitsDictionary As New Dictionary(Of Integer, String)

        Dim NumPipeVRVars As Integer    'Number of Pipe variables across the top of the output report.

        ' These arrays are indexed by image first, then by 1-based position within the selected
        ' list.
        maxvariables = VisualOutput.GetVRNumGroupArray(GroupEnum)
        varids = VisualOutput.GetVRParamIDGroupArray(GroupEnum)
        varunits = VisualOutput.GetVRUnitsGroupArray(GroupEnum)
        ListOfOutputParams = VisualReportControl_Form.GetOutputParamGroupFromGroupNumber(GroupEnum)

        '*************************************************************
        'First get list of variables selected for printing
        'For each output variable we have a dictionary
        'Starting with the index of the output variable and a matching dictionary
        'We then populate the second dictionary with Key-Value pairs of pipe#-NullString
        'The second dictionary will be filled in with the value for a pipe later.

        NumPipeVRVars = maxvariables(TransientIndex)
        ' Positions run from 1 to the count for this image; position 0 is not used.
        For w = 1 To NumPipeVRVars
            VarObject = varids(TransientIndex, w)
            'this adds each required output variable to the first dictionary
            VarDictionary.Add(VarObject, New Dictionary(Of Integer, String))

            'this loop gets the second dictionary correctly sized and intializes the
            'values with blanks - any pipes which aren't selected remain blank and values are not printed.
            For k = 1 To MaxPipeIndex
                ' Each pipe's entry is seeded with the parameter's VRText label, or "" when that
                ' is empty. Values are appended to it later, so a pipe that gets no value shows
                ' only the label. The ID is taken by absolute value to index the parameter list,
                ' so a negative ID shares the label of its positive counterpart.
                VarDictionary(VarObject).Add(k, If(String.IsNullOrEmpty(ListOfOutputParams(Math.Abs(VarObject)).VRText), "",
                                                   ListOfOutputParams(Math.Abs(VarObject)).VRText))
            Next k

            ' The units are stored per variable so the image 1 branch can reuse them without
            ' another lookup.
            UnitsDictionary.Add(VarObject, varunits(TransientIndex, w))
        Next w

        'At this point we have a dictionary which will eventually have a value
        'for each pipe for each requested output variable.  Now we iterate over each output variable
        'and obtain the values for that variable.
        '************************************************************
        If Not OutputData.IsThereOutput Then
            ' With no output available, only the plain pipe calls are used, whatever the group.
            For Each Var In VarDictionary.Keys
                Dim IndexRange(MaxPipeIndex) As Integer
                Dim j As Integer
                j = 1
                For Each Pipe In VarDictionary(Var).Keys
                    IndexRange(j) = Pipe
                    j += 1
                Next Pipe
                If PipeOutputParams(Math.Abs(Var)).TextOnlyOutput Then

                    ' Sized 0..MaxPipeIndex so pipe numbers index it directly; slot 0 is unused.
                    Dim OutputText(MaxPipeIndex) As String
                    'Get the actual value for each pipeand add that value to the
                    'second dictionary for this one variable.
                    SolveMod.GetPipeInputVars(OutputText, Var, 0, TransientIndex + 1, -1)

                    For k = 1 To MaxPipeIndex
                        VarDictionary(Var)(k) = VarDictionary(Var)(k) & OutputText(k)
                    Next k
                Else
                    ' Units are looked up per pipe here, not once per variable as in the branch
                    ' that has output.
                    For k = 1 To MaxPipeIndex
                        'sets the default value - if no units, always print out the value
                        OutputUnits = "None"
                        ' The values array is recreated for each pipe, so nothing carries over
                        ' from the previous pipe.
                        Dim values(MaxPipeIndex) As Double
                        'If uses units, then append the units the value is measured in
                        OutputUnits = GetPipeInUnits(k, Var)
                        ' Pipes whose unit name is not recognised get nothing appended and keep
                        ' only their label.
                        If UnitsExist(OutputUnits) Then
                            'Get the actual value for each pipeand add that value to the
                            'second dictionary for this one variable.
                            If TransientIndex = 0 Then
                                ' In this branch values are fetched only when TransientIndex is 0.
                                ' For other images values stays all zeros and falls to the N/A
                                ' text.
                                GetPipeOutputVars(values, Var, OutputUnits, k, True, True, -1, False, 5)
                            End If

                            If ListOfOutputParams(Math.Abs(Var)).UsesUnits Then
                                OutputUnits = GetCustomDisplayUnit(ListOfOutputParams(Math.Abs(Var)).UnitType, OutputUnits)
                            End If

                            ' Same threshold rule as the output branch: values at or below
                            ' GetSpecialOutputFlags(0, True) print as N/A.
                            If ListOfOutputParams(Math.Abs(Var)).UsesUnits And values(k) > GetSpecialOutputFlags(0, True) And VisualOutput.ShowUnits Then
                                VarDictionary(Var)(k) &= " " & FormattedNumber(values(k), values(k), values(k), VisualOutput.Digits)
                            ElseIf ListOfOutputParams(Math.Abs(Var)).UsesUnits And values(k) > GetSpecialOutputFlags(0, True) Then
                                VarDictionary(Var)(k) &= " " & FormattedNumber(values(k), values(k), values(k), VisualOutput.Digits) & " " & OutputUnits
                            ElseIf Not ListOfOutputParams(Math.Abs(Var)).UsesUnits And values(k) > GetSpecialOutputFlags(0, True) Then
                                VarDictionary(Var)(k) &= " " & FormattedNumber(values(k), values(k), values(k), VisualOutput.Digits)
                            Else
                                VarDictionary(Var)(k) &= " " & ToLowerAFT(GetSpecialOutputTextNA())
                            End If
                        End If
                    Next k
                End If
            Next Var
        Else
            For Each Var In VarDictionary.Keys
                Dim IndexRange(MaxPipeIndex) As Integer
                Dim j As Integer
                j = 1
                For Each Pipe In VarDictionary(Var).Keys
                    IndexRange(j) = Pipe
                    j += 1
                Next Pipe
                ' The absolute ID is kept separately for the transient unit lookups, which take
                ' the enum type rather than the signed ID.
                IndexObject = Math.Abs(Var)

                If ListOfOutputParams(Math.Abs(Var)).TextOnlyOutput Then

                    Dim OutputText(MaxPipeIndex) As String
                    'Get the actual value for each pipeand add that value to the
                    'second dictionary for this one variable.
                    Select Case GroupEnum
                        Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe,
                            VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeTransient

                            SolveMod.GetPipeInputVars(OutputText, Var, 0, TransientIndex + 1, -1)

                        Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT
                            SolveMod.GetPipeHTInputVars(OutputText, Var, 0)

                        Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry,
                            VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurryTransient

                            SolveMod.GetSlurryTextOnlyVars(MaxPipeIndex, IndexRange, OutputText, Var, 0)

                        Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing
                            SolveMod.GetPipeOptInputVars(MaxPipeIndex, IndexRange, OutputText, Var, 0, False)

                    End Select
                    For k = 1 To MaxPipeIndex
                        ' IndexRange holds the pipe keys in enumeration order starting at slot 1,
                        ' so position k in OutputText is written to the pipe key stored at
                        ' IndexRange(k). Slot 0 stays 0 and is never read.
                        VarDictionary(Var)(IndexRange(k)) = VarDictionary(Var)(IndexRange(k)) & OutputText(k)
                    Next k
                Else
                    Dim values(MaxPipeIndex) As Double
                    With ListOfOutputParams(Math.Abs(Var))
                        'If uses units, then append the units the value is measured in
                        If .UsesUnits Then
                            UsesUnits = True
                            OutputUnits = "None"
                            ' Image 1 with filter 0 uses the units stored per variable when the
                            ' list was built. Image 2 uses transient units looked up by the
                            ' absolute ID. Every other case uses the steady unit table for the
                            ' group.
                            If TransientIndex = 1 And VisualOutput.VRParamFilter(1) = 0 Then
                                OutputUnits = UnitsDictionary(Var)
                            ElseIf TransientIndex = 2 Then
                                If GroupEnum = VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeTransient Or
                                    GroupEnum = VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe Then
                                    OutputUnits = GetOutputUnitsForType(objtypesEnum.objtypePipeTransient, IndexObject)
                                Else
                                    OutputUnits = GetOutputUnitsForType(objtypesEnum.objtypeSlurryTransient, IndexObject)
                                End If
                            Else
                                Select Case GroupEnum
                                    Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe
                                        OutputUnits = GetOutputUnitsForType(objtypesEnum.objtypePipe, Var)
                                    Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT
                                        OutputUnits = GetOutputUnitsForType(objtypesEnum.objtypePipeHTOutput, Var)
                                    Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry
                                        OutputUnits = GetOutputUnitsForType(objtypesEnum.objtypeSlurryOutput, Var)
                                    Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing
                                        OutputUnits = GetOutputUnitsForType(objtypesEnum.objtypePipeOptOutput, Var)
                                End Select
                            End If
                            ' If the chosen units are not recognised, the preferred units for the
                            ' parameter's unit type are used instead, so the value call always
                            ' gets some unit name.
                            If Not UnitsExist(OutputUnits) Then
                                OutputUnits = ParameterData.PreferredUnits(.UnitType)
                            End If
                        Else
                            'sets the default value - if no units, always print out the value
                            UsesUnits = False
                            OutputUnits = "None"
                        End If
                    End With

                    'Get the actual value for each pipeand add that value to the
                    'second dictionary for this one variable.
                    Select Case TransientIndex
                        ' Image 0 passes -1 as the time step, while 1 and 2 pass TimeStep. The
                        ' heat transfer and sizing calls take no time step, so they return the
                        ' same data for every image.
                        Case 0
                            Select Case GroupEnum
                                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe
                                    SolveMod.GetPipeOutputVars(values, Var, OutputUnits, 0, True, True, -1, False, 5)
                                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT
                                    SolveMod.GetPipeHTOutputVars(values, Var, OutputUnits, 0)
                                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry
                                    SolveMod.GetSlurryOutputVars(MaxPipeIndex, IndexRange, values, Var, OutputUnits, 0, True, -1, False)
                                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing
                                    SolveMod.GetPipeOptOutputVars(MaxPipeIndex, IndexRange, values, Var, OutputUnits, 0, True, False)
                            End Select
                        Case 1
                            Select Case GroupEnum
                                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe
                                    SolveMod.GetPipeOutputVars(values, Var, OutputUnits, 0, True, True, TimeStep, False, 5)
                                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT
                                    SolveMod.GetPipeHTOutputVars(values, Var, OutputUnits, 0)
                                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry
                                    SolveMod.GetSlurryOutputVars(MaxPipeIndex, IndexRange, values, Var, OutputUnits, 0, True, TimeStep, False)
                                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing
                                    SolveMod.GetPipeOptOutputVars(MaxPipeIndex, IndexRange, values, Var, OutputUnits, 0, True, False)
                            End Select
                        Case 2
                            Select Case GroupEnum
                                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe
                                    SolveMod.GetPipeOutputVars(values, Var, OutputUnits, 0, True, True, TimeStep, False, 5)
                                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT
                                    SolveMod.GetPipeHTOutputVars(values, Var, OutputUnits, 0)
                                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry
                                    SolveMod.GetSlurryOutputVars(MaxPipeIndex, IndexRange, values, Var, OutputUnits, 0, True, TimeStep, False)
                                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing
                                    SolveMod.GetPipeOptOutputVars(MaxPipeIndex, IndexRange, values, Var, OutputUnits, 0, True, False)
                            End Select
                    End Select

                    If ListOfOutputParams(Math.Abs(Var)).UsesUnits Then
                        ' Units are converted to the custom display name only after the values are
                        ' fetched, because the fetch calls need the internal unit name.
                        OutputUnits = GetCustomDisplayUnit(ListOfOutputParams(Math.Abs(Var)).UnitType, OutputUnits)
                    End If

                    For k = 1 To MaxPipeIndex
                        ' Parameter ID 89 always takes scientific notation, ahead of and
                        ' regardless of the UsesUnits and ShowUnits branches below.
                        If Var = 89 Then
                            ' Digits sets the mantissa places, e.g. Digits = 4 gives "0.000E+00",
                            ' so 12340 prints as "1.234E+04". Digits below 1 makes New String
                            ' throw, since the count would be negative.
                            Dim FormatString As String = "0." & New String("0"c, VisualOutput.Digits - 1) & "E+00"
                            VarDictionary(Var)(IndexRange(k)) &= " " & Format(values(k), FormatString)
                        ElseIf UsesUnits And values(IndexRange(k)) > GetSpecialOutputFlags(0, True) And VisualOutput.ShowUnits Then
                            VarDictionary(Var)(k) &= " " & FormattedNumber(values(k), values(k), values(k), VisualOutput.Digits)
                        ElseIf UsesUnits And values(IndexRange(k)) > GetSpecialOutputFlags(0, True) Then
                            VarDictionary(Var)(k) &= " " & FormattedNumber(values(k), values(k), values(k), VisualOutput.Digits) & " " & OutputUnits
                        ElseIf Not UsesUnits And values(IndexRange(k)) > GetSpecialOutputFlags(0, True) Then
                            VarDictionary(Var)(k) &= " " & FormattedNumber(values(k), values(k), values(k), VisualOutput.Digits)
                        Else
                            VarDictionary(Var)(k) &= " " & ToLowerAFT(GetSpecialOutputTextNA())
                        End If
                    Next k
                End If
            Next Var
        End If

        ' The outer dictionary is keyed by signed parameter ID in selection order. Each inner
        ' dictionary holds every pipe from 1 to MaxPipeIndex, including pipes given no value.
        Return VarDictionary

    End Function

    '======================================================================================
    'Purpose:  Used for Design Requirement outputs by GetVROutputVariables.
    'Inputs:   DRType:    determines what type of design requirements to get values for.
    'Outputs:  Retuurned value is a dictionary consisting of:
    '          Key:        index of constraint #, i.e., 2 if this is the second constraint set
    '          Value:      dictionary with Key = pipe or junction index
    '                      Value = constraint values
    'Effects:  Each time a visual report is printed , requirement value for
    '          every constraint impacting this DR type on the network gets exported.
    '          This procedure makes and populates the dictionary that is then returned 
    '          to the calling procedure.

    Private Function GetAllSelectedVRDesignRequirementValues(DRType As VisualReportControl_Form.DesignRequirementTypeEnum) _
    As Dictionary(Of Integer, Dictionary(Of Integer, String))

        If EXE_Mode Then On Error Resume Next

        Dim TransientIndex As Integer = VisualOutput.CurrentVRImage
        Dim ConstraintName As String
        Dim LimitConstraintValue As Single
        Dim ConstraintUnitname As String
        Dim ConstraintUnitType As Integer
        Dim ConstraintType As Integer
        Dim ConstraintCalcType As Integer
        Dim calculatedValue As Double
        Dim calculatedValueUnits As Integer

        Dim DRObj As DesignRequirementMgr
        ' DRType must be one of these four. Any other value leaves DRObj as Nothing, and the loop
        ' bound below then throws.
        Select Case DRType
            Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPipes
                DRObj = PipeConstraints
            Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsJcts
                DRObj = JctConstraints
            Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPmps
                DRObj = PumpConstraints
            Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsValves
                DRObj = CVConstraints
        End Select


        Dim VarDictionary As New Dictionary(Of Integer, Dictionary(Of Integer, String))   'local dictionary to store result

        'For each output variable we have a dictionary
        'Starting with the index of the output variable and a matching dictionary
        'We then populate the second dictionary with Key-Value pairs of pipe#-NullString
        'The second dictionary will be filled in with the value for a pipe later.

        For i = 1 To DRObj.NumConstraintSets
            ' A constraint set is reported only if its number appears among the requirements
            ' selected for the current image. A set listed twice is still added once.
            Dim IncludeConstraint As Boolean = False

            Select Case DRType
                Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPipes
                    Dim m As Integer = VisualOutput.NumPipeDesignRequirements(TransientIndex)
                    For j = 1 To m
                        If VisualOutput.PipeDesignRequirements(TransientIndex, j) = i Then IncludeConstraint = True
                    Next
                Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsJcts
                    Dim m As Integer = VisualOutput.NumJctDesignRequirements(TransientIndex)
                    For j = 1 To m
                        If VisualOutput.JctDesignRequirements(TransientIndex, j) = i Then IncludeConstraint = True
                    Next
                Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPmps
                    Dim m As Integer = VisualOutput.NumPumpDesignRequirements(TransientIndex)
                    For j = 1 To m
                        If VisualOutput.PumpDesignRequirements(TransientIndex, j) = i Then IncludeConstraint = True
                    Next
                Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsValves
                    Dim m As Integer = VisualOutput.NumValveDesignRequirements(TransientIndex)
                    For j = 1 To m
                        If VisualOutput.ValveDesignRequirements(TransientIndex, j) = i Then IncludeConstraint = True
                    Next
            End Select

            If IncludeConstraint Then
                '************************************************************
                'Gather the constraint information
                ConstraintName = DRObj.ConstraintSet(i).SetName
                ' Only the first constraint in each set (index 1) is shown, whatever else the set
                ' holds.
                LimitConstraintValue = DRObj.ConstraintSet(i).ConstraintValue(1)
                ConstraintUnitname = DRObj.ConstraintSet(i).ConstraintUnits(1)
                ConstraintUnitType = DRObj.ConstraintSet(i).ConstraintUnitType(1)
                ConstraintType = DRObj.ConstraintSet(i).ConstraintType(1)

                ConstraintCalcType = -1
                ' If several types match, the last matching index wins.
                For n = 1 To DRObj.NumConstraintTypes
                    If DRObj.ConstraintType(n) = ConstraintType Then ConstraintCalcType = n
                Next

                Dim ValueLessOrGret As String
                ' No matching constraint type leaves ConstraintCalcType at -1, so the lookup falls
                ' back to entry 1. A value other than -1 selects "<", anything else ">".
                If DRObj(If(ConstraintCalcType <= 0, 1, ConstraintCalcType)) <> -1 Then ValueLessOrGret = "<" Else ValueLessOrGret = ">"

                'This 1st dictionary indexed by constraint set #, the value of which is a
                'second dictionary keyed by pipe #.  So we only add the constraint set key
                'here, with an empty dictionary, then add the pipes to the latter dictionary.
                '************************************************************
                VarDictionary.Add(i, New Dictionary(Of Integer, String))

                '************************************************************
                If DRType = VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPipes Then
                    For n = 1 To MaxPipeIndex
                        ' Only pipes that carry this named set get an entry. The lookup is by set
                        ' name, so two sets sharing a name match the same pipes.
                        If PipeObj(n).FindConstraint(DRObj.ConstraintSet(i).SetName, 0) Then
                            CalcConstraintValue_Fathom(ConstraintType, n, LimitConstraintValue, ConstraintUnitname, _
                                                   False, ConstraintUnitType, ConstraintUnitname, _
                                                   calculatedValue, calculatedValueUnits)
                            Dim OutputUnits As String = ConstraintUnitname
                            If UnitsExist(ConstraintUnitname) Then OutputUnits = GetCustomDisplayUnit(ConstraintUnitType, ConstraintUnitname)

                            ' The entry reads "Name (< limit units)=value units". It uses
                            ' OutputData.Digits, not VisualOutput.Digits.
                            VarDictionary(i).Add(n, ConstraintName & " (" & ValueLessOrGret & " " & LimitConstraintValue & " " & OutputUnits & ")" & "=" & FormattedNumber(calculatedValue, calculatedValue, calculatedValue, OutputData.Digits) & " " & OutputUnits)
                        End If
                    Next n
                Else
                    ' Junction requirements are keyed by junction number 1..MaxJctIndex, not by
                    ' pipe number.
                    For n = 1 To MaxJctIndex
                        Select Case DRType
                            Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsJcts
                                ' Only junctions that use general constraints are checked; all
                                ' others get no entry for this set.
                                If JctObj(n).JctUsesGeneralConstraints Then
                                    If CBool(JctObj(n).SpecificJunctionType.FindConstraint(DRObj.ConstraintSet(i).SetName)) Then

                                        CalcConstraintValue_Fathom(ConstraintType, n, LimitConstraintValue, ConstraintUnitname, _
                                                               False, ConstraintUnitType, ConstraintUnitname, _
                                                               calculatedValue, calculatedValueUnits)
                                        Dim OutputUnits As String = ConstraintUnitname
                                        If UnitsExist(ConstraintUnitname) Then OutputUnits = GetCustomDisplayUnit(ConstraintUnitType, ConstraintUnitname)

                                        VarDictionary(i).Add(n, ConstraintName & " (" & ValueLessOrGret & " " & LimitConstraintValue & " " & OutputUnits & ")" & "=" & FormattedNumber(calculatedValue, calculatedValue, calculatedValue, OutputData.Digits) & " " & OutputUnits)
                                    End If
                                End If
                            Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPmps
                                ' Only junctions of type 17 are checked for this requirement type.
                                If JctObj(n).JctType = 17 Then
                                    If CBool(JctObj(n).SpecificJunctionType.FindConstraint(DRObj.ConstraintSet(i).SetName)) Then

                                        CalcConstraintValue_Fathom(ConstraintType, n, LimitConstraintValue, ConstraintUnitname, _
                                                               False, ConstraintUnitType, ConstraintUnitname, _
                                                               calculatedValue, calculatedValueUnits)
                                        Dim OutputUnits As String = ConstraintUnitname
                                        If UnitsExist(ConstraintUnitname) Then OutputUnits = GetCustomDisplayUnit(ConstraintUnitType, ConstraintUnitname)

                                        VarDictionary(i).Add(n, ConstraintName & " (" & ValueLessOrGret & " " & LimitConstraintValue & " " & OutputUnits & ")" & "=" & FormattedNumber(calculatedValue, calculatedValue, calculatedValue, OutputData.Digits) & " " & OutputUnits)
                                    End If
                                End If
                            Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsValves
                                ' Only junctions of type 9 are checked for this requirement type.
                                If JctObj(n).JctType = 9 Then
                                    ' For these junctions the value is calculated before checking
                                    ' membership, but an entry is stored only when the junction
                                    ' carries the set.
                                    CalcConstraintValue_Fathom(ConstraintType, n, LimitConstraintValue, ConstraintUnitname,
                                                           False, ConstraintUnitType, ConstraintUnitname,
                                                           calculatedValue, calculatedValueUnits)

                                    Dim OutputUnits As String = ConstraintUnitname
                                    If UnitsExist(ConstraintUnitname) Then OutputUnits = GetCustomDisplayUnit(ConstraintUnitType, ConstraintUnitname)

                                    If CBool(JctObj(n).SpecificJunctionType.FindConstraint(DRObj.ConstraintSet(i).SetName)) Then
                                        VarDictionary(i).Add(n, ConstraintName & " (" & ValueLessOrGret & " " & LimitConstraintValue & " " & OutputUnits & ")" & "=" & FormattedNumber(calculatedValue, calculatedValue, calculatedValue, OutputData.Digits) & " " & OutputUnits)
                                    End If
                                End If
                        End Select
                    Next n
                End If
            End If
        Next i

        ' Sets that are not selected get no key. A selected set with no matching objects maps to
        ' an empty dictionary.
        Return VarDictionary

    End Function

    'NOTE: This function is for future spatial VR's.

    Private Function GetAllSelectedForceVRParamValues(ByRef TimeStep As Integer) _
        As Dictionary(Of Integer, Dictionary(Of Integer, String))
        ' Callers get Nothing, not an empty dictionary, and must check for it.
        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' Clears the visual report before new content is drawn into it.
    ''' </summary>
    Public Sub ClearVR()
        With GlobalDeclarations.FORMVisual
            ' The flag is cleared first so nothing treats the diagram as having content while it
            ' is being emptied.
            .ContentExists = False
            .DiagramVR.Document.Clear()
            ' The undo history is cleared after the document so the removed items cannot be
            ' brought back by an undo.
            .DiagramVR.Document.UndoManager.Clear()
            .ReadyToUpdate = False
            UnLoadVRLabCtrls()
            ' ClearImages is skipped when no annotation manager exists.
            If ComponentData.AnnotationMgr IsNot Nothing Then
                ComponentData.AnnotationMgr.ClearImages(2)
            End If
        End With
    End Sub

End Module
