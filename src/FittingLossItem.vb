' Holds one fitting or additional-loss entry and turns it into a loss coefficient for a pipe. The
' entry records where its data came from, its category and geometry, and its loss model with that
' model's values. BuildData writes the fields as one comma-separated record and ParseData reads
' them back in the same order, so the two must change together. In both, the model type decides
' which model-specific data follows it. CalcLossForItem picks a formula by model type, while
' GetDisplayName builds a label and CompareLossData gives a change check.
Imports System.Text
Friend Class FittingLossItem
    Public DBSourceNum As Integer
    Public ReadOnly_AddLoss As Boolean
    '   Data Version
    Private mvarDataVersion As Integer  'Dataversion for this object - only incremented when there are changes made to the object
    Public ID As Integer
    Public Source As addlossSourceEnum
    Public Category As addlossCatEnum
    Public AddLossType As String
    Public AddLossSubType As String
    Public AddLossGeometry As addlossGeometryEnum
    ''' <summary>
    ''' Meaning depends on AddLossGeometry: an angle, percent open, area ratio, L/D, r/D, a type
    ''' number, the key passed to the 3K value lookups, or a pipe size. GetDisplayName labels it to
    ''' match.
    ''' </summary>
    Public AddLossGeometryValue As Single
    Public Name As String
    Public Reference As String
    Public LossModelType As lossModelEnum
    ''' <summary>
    ''' Holds the single K value for the constant, K/fT and Crane smooth-bend models. For the 3K
    ''' model, ParseData fills this and the next two from the 3K lookup; one-value models get -1 in
    ''' LossValue2 and LossValue3.
    ''' </summary>
    Public LossValue As Single
    Public LossValue2 As Single
    Public LossValue3 As Single
    ''' <summary>
    ''' Created only by ParseData for the K-vs-size models, so it stays Nothing for the others, and
    ''' those branches of CalcLossForItem need it set.
    ''' </summary>
    Public AddLossRawData As RawDataSet   'K vs pipe size, with possibly preset factored values (H/RhoG and Q^2)
    Public CurveFitType As curvefittypeEnums
    Public NumCurveFitConsts As Integer
    Private mvarCurveFitConstant() As Single
    Public PressureType As Integer
    Public PressureUnits As String
    Public FlowType As Integer
    Public FlowUnits As String
    ''' <summary>
    ''' Reset to 0 and filled by ParseData only for elbows whose subtype starts with "r/D=". A
    ''' positive value lets the Crane smooth-bend model use the angle-based bend formula.
    ''' </summary>
    Public R_D As Single
    ''' <summary>
    ''' Set true by ParseData for the variable-K and 3K models; the 3K result varies with Reynolds
    ''' number through FindPipe3KFactor.
    ''' </summary>
    Public IsDynamicK As Boolean
    Public OrigFromModelFile As Boolean
    Public IsFavorite As Boolean
    ''' <summary>
    ''' Values are saved as plain integers by BuildData and cast back by ParseData, so renumbering
    ''' them changes how stored records read back.
    ''' </summary>
    Public Enum addlossSourceEnum
        addlossSourceNotUsed = -999
        addlossSourceJctDB = -1
        addlossSourceUser = 0
        addlossSourceCrane = 1
        addlossSourceIdelchik = 2
        addlossSourceMiller = 3
        addlossSourceOther = 4
        addlossSourceDarby3K = 5
    End Enum
    ''' <summary>
    ''' addlossCatMax shares the value 8 with addlossCatUserdefined, marking the highest category.
    ''' </summary>
    Public Enum addlossCatEnum
        addlossCatSpecial = 0
        addlossCatElbow = 1
        addlossCatValve = 2
        addlossCatChkValve = 3
        addlossCatOrifice = 4
        addlossCatEntExit = 5
        addlossCatOther = 6
        addlossCatFlange = 7
        addlossCatUserdefined = 8
        addlossCatMax = 8
    End Enum
    ''' <summary>
    ''' addlossGeometryMax shares the value 9 with addlossGeometryPipeSize, marking the highest
    ''' geometry kind.
    ''' </summary>
    Public Enum addlossGeometryEnum
        addlossGeometryNone = 0
        addlossGeometryAngle = 1
        addlossGeometryPctOpen = 2
        addlossGeometryAreaRatio = 3
        addlossGeometryL_D = 4
        addlossGeometryR_D = 5
        addlossGeometryType = 6
        addlossGeometry3K_Elbows = 7
        addlossGeometry3K_Valves = 8
        addlossGeometryPipeSize = 9
        addlossGeometryMax = 9
    End Enum
    Public Function BuildData() As String
        Dim AddLoss_String As New StringBuilder  'dim handles its own memory
        ' When EXE_Mode is set, a failing append is skipped and the record is built from the
        ' remaining fields.
        If EXE_Mode Then On Error Resume Next
        ' Field order must match the reads in ParseData: version, ID, source, category, type,
        ' subtype, geometry, geometry value, name, reference, model type, then the model-specific
        ' tail.
        AddLoss_String.Append(ToSTR(mvarDataVersion))
        AddLoss_String.Append("," & ToSTR(ID))
        AddLoss_String.Append("," & ToSTR(CInt(Source)))
        AddLoss_String.Append("," & ToSTR(CInt(Category)))
        ' Free-text fields pass through RemoveFluidComma here and AddFluidComma in ParseData,
        ' because commas separate the fields.
        AddLoss_String.Append("," & RemoveFluidComma(AddLossType, "", True))
        AddLoss_String.Append("," & RemoveFluidComma(AddLossSubType, "", True))
        AddLoss_String.Append("," & ToSTR(CInt(AddLossGeometry)))
        AddLoss_String.Append("," & CDecimalWrite(ToSTR(AddLossGeometryValue)))
        AddLoss_String.Append("," & RemoveFluidComma(Name, "", True))
        AddLoss_String.Append("," & RemoveFluidComma(Reference, "", True))
        AddLoss_String.Append("," & ToSTR(CInt(LossModelType)))
        ' Only the one-value models write LossValue, and LossValue2 and LossValue3 are never
        ' written. The 3K and variable-K models write nothing here, so ParseData rebuilds what it
        ' needs from the geometry value.
        Select Case LossModelType
            Case lossModelEnum.lossModelKConstant, lossModelEnum.lossModelKdivfT, lossModelEnum.lossModelCraneSmthBend
                AddLoss_String.Append("," & CDecimalWrite(ToSTR(LossValue)))
            Case lossModelEnum.lossModelKvsD, lossModelEnum.lossModelKvsDdivfT
                ' No separator is added here; the raw data set's own text follows the model type
                ' directly.
                AddLoss_String.Append(AddLossRawData.BuildDataSetData(False))
            Case lossModelEnum.lossModelPolynomial
        End Select
        Return AddLoss_String.ToString
    End Function
    ''' <summary>
    ''' Returns 1 if any compared field differs from CheckObj, else 0; Name, Reference, LossValue2,
    ''' LossValue3 and the flags are not compared. VB's string &lt;&gt; treats Nothing and "" as
    ''' equal, so an unset type matches an empty one.
    ''' </summary>
    Public Function CompareLossData(ByRef CheckObj As FittingLossItem) As Integer
        Dim rtnValue As Integer
        With CheckObj
            If .ID <> ID Then rtnValue = 1
            If .Source <> Source Then rtnValue = 1
            If .Category <> Category Then rtnValue = 1
            If .AddLossType <> AddLossType Then rtnValue = 1
            If .AddLossSubType <> AddLossSubType Then rtnValue = 1
            If .AddLossGeometry <> AddLossGeometry Then rtnValue = 1
            If .AddLossGeometryValue <> AddLossGeometryValue Then rtnValue = 1
            If .LossModelType <> LossModelType Then rtnValue = 1
            If .LossValue <> LossValue Then rtnValue = 1
            ' Raw data is checked only when this object has some. If CheckObj has none or a
            ' different point count, that counts as a change; otherwise HasDataChanged decides for
            ' non-empty sets, and two empty sets match.
            If AddLossRawData IsNot Nothing Then
                If CheckObj.AddLossRawData Is Nothing OrElse AddLossRawData.NumDataPoints <> CheckObj.AddLossRawData.NumDataPoints Then
                    rtnValue = 1
                ElseIf AddLossRawData.NumDataPoints > 0 Then
                    If AddLossRawData.HasDataChanged(CheckObj.AddLossRawData) Then rtnValue = 1
                End If
            End If
        End With
        Return rtnValue
    End Function
    Public Enum addlossSpecialLossEnum
        addlossSpecialLossACContractToSmaller = 1
        addlossSpecialLossACExpandToPipe = 2
        addlossSpecialLossACContractToPipe = 3
        addlossSpecialLossACExpandToLarger = 4
        addlossSpecialLossAdditional = 800
    End Enum
    ''' <summary>
    ''' ShowType 1 gives category, type, subtype and the geometry part, and 2 drops the category.
    ''' ShowType 3 shows only the geometry part, falling back to subtype, else type, when there is
    ''' no geometry. Each adds the source letter in parentheses when ShowSourceLetter is set; 4 is
    ''' for valve curves, and any other ShowType returns "".
    ''' </summary>
    Public Function GetDisplayName(ByRef ShowType As Integer, Optional ByRef ShowSourceLetter As Boolean = True) As String
        Dim STR As String
        Dim ELoc As Integer
        If EXE_Mode Then On Error Resume Next
        GetDisplayName = ""
        Select Case ShowType
            Case 1, 2, 3
                If ShowType = 1 Then
                    STR = ComponentData.AddLossMgr.GetAddLossCatText(Category, 0)
                End If
                If ShowType <> 3 Then
                    ' STR starts as Nothing, so under ShowType 2 no leading comma is put before
                    ' the type.
                    If Not String.IsNullOrEmpty(STR) Then STR = STR & ", "
                    STR = STR & AddLossType
                    If Not EmptyString(AddLossSubType) Then
                        STR = STR & ", " & AddLossSubType
                    End If
                End If
                ' For example, ShowType 2 with type Elbow, no subtype, Angle geometry and value 90
                ' gives "Elbow, " then ToSTR(90) then " deg.", followed by the source letter.
                Select Case AddLossGeometry
                    Case addlossGeometryEnum.addlossGeometryNone
                        If ShowType = 3 Then
                            If Not String.IsNullOrEmpty(STR) Then STR = STR & ", "
                            If Not EmptyString(AddLossSubType) Then
                                STR = STR & AddLossSubType
                            Else
                                STR = STR & AddLossType
                            End If
                        End If
                    Case addlossGeometryEnum.addlossGeometryAngle
                        If Not String.IsNullOrEmpty(STR) Then STR = STR & ", "
                        STR = STR & ToSTR(AddLossGeometryValue) & " deg."
                    Case addlossGeometryEnum.addlossGeometryPctOpen
                        If Not String.IsNullOrEmpty(STR) Then STR = STR & ", "
                        STR = STR & "PO=" & ToSTR(AddLossGeometryValue)
                    Case addlossGeometryEnum.addlossGeometryAreaRatio
                        If Not String.IsNullOrEmpty(STR) Then STR = STR & ", "
                        STR = STR & "AR=" & ToSTR(AddLossGeometryValue)
                    Case addlossGeometryEnum.addlossGeometryL_D
                        If Not String.IsNullOrEmpty(STR) Then STR = STR & ", "
                        STR = STR & "L/D=" & ToSTR(AddLossGeometryValue)
                    Case addlossGeometryEnum.addlossGeometryR_D
                        If Not String.IsNullOrEmpty(STR) Then STR = STR & ", "
                        STR = STR & "r/D=" & ToSTR(AddLossGeometryValue)
                    Case addlossGeometryEnum.addlossGeometryType
                        If Not String.IsNullOrEmpty(STR) Then STR = STR & ", "
                        STR = STR & "Type " & ToSTR(AddLossGeometryValue)
                    Case addlossGeometryEnum.addlossGeometry3K_Elbows
                        If Not String.IsNullOrEmpty(STR) Then STR = STR & ", "
                        STR = STR & Darby3KLossTypeText_Elbows(AddLossGeometryValue, True)
                    Case addlossGeometryEnum.addlossGeometry3K_Valves
                        If Not String.IsNullOrEmpty(STR) Then STR = STR & ", "
                        STR = STR & Darby3KLossTypeText_Valves(AddLossGeometryValue, True)
                    Case addlossGeometryEnum.addlossGeometryPipeSize
                        If Not String.IsNullOrEmpty(STR) Then STR = STR & ", "
                        STR = STR & "Size " & ToSTR(AddLossGeometryValue)
                End Select
                If ShowSourceLetter Then
                    STR = STR & " (" & ComponentData.AddLossMgr.GetSourceLetterFromNumber(Source) & ")"
                End If
                GetDisplayName = STR
            Case 4  'Gage\Loss  - used for valve loss curves
                If Category = addlossCatEnum.addlossCatValve Then
                    GetDisplayName = AddLossType
                    If Not EmptyString(AddLossSubType) Then
                        ' The first backslash in the subtype is shown as "/": the text before it,
                        ' then "/", then RightX of the subtype from the position after it.
                        ELoc = AddLossSubType.IndexOf("\")
                        If ELoc = -1 Then
                            GetDisplayName = GetDisplayName & " - " & AddLossSubType
                        Else
                            GetDisplayName = GetDisplayName & " - " & AddLossSubType.Substring(0, ELoc) &
                              "/" & RightX(AddLossSubType, ELoc + 1)
                        End If
                    End If
                    Select Case AddLossGeometry
                        Case addlossGeometryEnum.addlossGeometryPctOpen
                            ' Percent open is set off by two spaces here rather than a comma.
                            If Not String.IsNullOrEmpty(GetDisplayName) Then GetDisplayName = GetDisplayName & "  "
                            GetDisplayName = GetDisplayName & "PO=" & ToSTR(AddLossGeometryValue)
                    End Select
                    GetDisplayName = GetDisplayName & " (" & ComponentData.AddLossMgr.GetSourceLetterFromNumber(Source) & ")"
                Else
                    ' Items that are not valves get this fixed text instead of a name.
                    GetDisplayName = "Not A Valve"
                    Exit Function
                End If
        End Select
    End Function
    ''' <summary>
    ''' PipeIndex -1 takes the diameter from InputPipeDia, in the same units IDFeet returns; any
    ''' other index reads that pipe's solver diameter. Models whose branch is empty return the
    ''' Single default of 0.
    ''' </summary>
    Public Function CalcLossForItem(ByRef PipeIndex As Integer, Optional ByRef InputPipeDia As Single = 0,
            Optional ByRef InputPipeFlow As Double = 0) As Single
        Dim AbsFlow As Double
        Dim PipeDia As Single
        If EXE_Mode Then On Error Resume Next
        Select Case LossModelType
            Case lossModelEnum.lossModelKConstant
                CalcLossForItem = LossValue 'Factor
            Case lossModelEnum.lossModelKdivfT
                If PipeIndex = -1 Then
                    ' Dividing by 0.08333333 (about 1/12) turns feet into inches for f_t; for
                    ' example, 0.5 ft gives about 6.0.
                    PipeDia = InputPipeDia / 0.08333333
                Else
                    PipeDia = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolver) / 0.08333333
                    ' A solver diameter of 0 falls back to the pipe's input diameter.
                    If PipeDia = 0 Then PipeDia = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput) / 0.08333333
                End If
                CalcLossForItem = LossValue * f_t(PipeDia)
            Case lossModelEnum.lossModelKvsD
                If PipeIndex = -1 Then
                    PipeDia = InputPipeDia
                Else
                    PipeDia = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolver)
                End If
                ' K is read off the K-vs-size curve at the diameter as returned, with no inch
                ' conversion and no fallback when the solver diameter is 0.
                CalcLossForItem = AddLossRawData.GetInterpolatedValueSolverUnits(PipeDia, 1, True, 0, False, False, False)
            Case lossModelEnum.lossModelKvsDdivfT
                If PipeIndex = -1 Then
                    PipeDia = InputPipeDia
                Else
                    PipeDia = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolver)
                End If
                CalcLossForItem = AddLossRawData.GetInterpolatedValueSolverUnits(PipeDia, 1, True, 0, False, False, False)
                ' The interpolated K is then scaled by f_t at the diameter in inches, found the
                ' same way as in the K/fT model.
                If PipeIndex = -1 Then
                    PipeDia = InputPipeDia / 0.08333333
                Else
                    PipeDia = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolver) / 0.08333333
                    If PipeDia = 0 Then PipeDia = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput) / 0.08333333
                End If
                CalcLossForItem = CalcLossForItem * f_t(PipeDia)
            Case lossModelEnum.lossModelCraneSmthBend
                If PipeIndex = -1 Then
                    PipeDia = InputPipeDia
                Else
                    PipeDia = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolver)
                    If PipeDia = 0 Then PipeDia = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
                End If
                ' With a positive r/D and angle geometry, K comes from the smooth-bend formula
                ' using the unconverted diameter, r/D and the angle. Otherwise the stored K is
                ' scaled by f_t as in the K/fT model.
                If (R_D > 0.0! And AddLossGeometry = addlossGeometryEnum.addlossGeometryAngle) Then
                    CalcLossForItem = K_Bend_Any_Smooth(PipeDia, R_D, AddLossGeometryValue)
                Else
                    PipeDia = PipeDia / 0.08333333
                    CalcLossForItem = LossValue * f_t(PipeDia)
                End If
            Case lossModelEnum.lossModelPolynomial
                ' Returns -1 when PipeIndex is above the limit that GetSpecialOutputFlags(0, True)
                ' gives.
                If PipeIndex > GetSpecialOutputFlags(0, True) Then
                    CalcLossForItem = -1
                Else
                    AbsFlow = Math.Abs(InputPipeFlow)
                End If
            Case lossModelEnum.lossModelDarby3K
                ' Index 0 and below, including the -1 input-diameter case, return -1, because the
                ' 3K factor reads a real pipe's diameter and flow.
                If PipeIndex <= 0 Then
                    CalcLossForItem = -1
                Else
                    CalcLossForItem = FindPipe3KFactor(PipeIndex)
                End If
            Case lossModelEnum.lossModelFromTable
            Case lossModelEnum.lossModelNone
            Case lossModelEnum.lossModelSpecific
            Case lossModelEnum.lossModelKVariable
        End Select
    End Function
    ''' <summary>
    ''' Computes K = K1/Re + Kinf·(1 + Kd/D^0.3), with D in inches from the pipe's reduced solver
    ''' diameter and Re from its output flow. For example, K1 800, Kinf 0.14, Kd 4, D 4 and Re
    ''' 100000 give 0.008 + 0.14·(1 + 4/1.516), which is about 0.517.
    ''' </summary>
    Public Function FindPipe3KFactor(ByRef PipeIndex As Integer) As Double
        Dim K1 As Single
        Dim K_Inf As Single
        Dim P_Slope As Single
        If PipeIndex <= 0 Then
            FindPipe3KFactor = -1
            Exit Function
        End If
        Dim PipeID As Single = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) * 12
        Dim RE As Single
        Dim OutputFlow As Single = PipeObj(PipeIndex).OutputFlowPipe
        RE = Re_Fathom(PipeIndex, OutputFlow, True)
        ' The three constants come from the lookups keyed by AddLossGeometryValue; any other
        ' category leaves all three at 0.
        Select Case Category
            Case addlossCatEnum.addlossCatElbow
                Darby3KLossTypeValues_Elbows(AddLossGeometryValue, K1, K_Inf, P_Slope)
            Case addlossCatEnum.addlossCatValve, addlossCatEnum.addlossCatChkValve
                Darby3KLossTypeValues_Valves(AddLossGeometryValue, K1, K_Inf, P_Slope)
        End Select
        FindPipe3KFactor = (K1 / RE + K_Inf * (1 + P_Slope / (PipeID ^ 0.3)))
    End Function
    ''' <summary>
    ''' Reads one record, as written by BuildData, starting at IPos, with IPos advanced past each
    ''' field read. Field order must stay in step with BuildData.
    ''' </summary>
    Public Sub ParseData(ByRef DataString As String, ByRef IPos As Integer)
        Dim dtemp As Integer
        Dim dtemp2 As Integer
        Dim dval As Integer
        Dim STR As String
        Dim TempCanceled As Integer
        If EXE_Mode Then On Error Resume Next
        ' The first field is the stored data version; it is read into dtemp and not kept, so
        ' mvarDataVersion keeps its constructor value.
        GetIntegerData(DataString, IPos, MSPipe_CSV, dtemp, TempCanceled)
        GetIntegerData(DataString, IPos, MSPipe_CSV, dtemp2, TempCanceled)
        ID = dtemp2
        GetIntegerData(DataString, IPos, MSPipe_CSV, dval, TempCanceled)
        Source = CType(dval, addlossSourceEnum)
        GetIntegerData(DataString, IPos, MSPipe_CSV, dval, TempCanceled)
        Category = CType(dval, addlossCatEnum)
        GetStringData(DataString, IPos, MSPipe_CSV, STR, TempCanceled, True)
        AddLossType = AddFluidComma(STR, True)
        GetStringData(DataString, IPos, MSPipe_CSV, STR, TempCanceled, True)
        AddLossSubType = AddFluidComma(STR, True)
        GetIntegerData(DataString, IPos, MSPipe_CSV, dval, TempCanceled)
        AddLossGeometry = CType(dval, addlossGeometryEnum)
        GetSingleData(DataString, IPos, MSPipe_CSV, AddLossGeometryValue, TempCanceled)
        GetStringData(DataString, IPos, MSPipe_CSV, STR, TempCanceled, True)
        Name = AddFluidComma(STR, True)
        GetStringData(DataString, IPos, MSPipe_CSV, STR, TempCanceled, True)
        Reference = AddFluidComma(STR, True)
        GetIntegerData(DataString, IPos, MSPipe_CSV, dval, TempCanceled)
        LossModelType = CType(dval, lossModelEnum)
        ' Mirrors BuildData's tail: only the one-value models read a number, and only the
        ' K-vs-size models read a raw data set. The other models read nothing more.
        Select Case LossModelType
            Case lossModelEnum.lossModelKConstant, lossModelEnum.lossModelKdivfT, lossModelEnum.lossModelCraneSmthBend
                GetSingleData(DataString, IPos, MSPipe_CSV, LossValue, TempCanceled)
                LossValue2 = -1
                LossValue3 = -1
            Case lossModelEnum.lossModelKvsD, lossModelEnum.lossModelKvsDdivfT
                AddLossRawData = New RawDataSet
                AddLossRawData.ParseDataSetData(DataString, IPos, False)
                ' Converts the parsed curve into solver units so that CalcLossForItem can
                ' interpolate it by the solver diameter.
                AddLossRawData.SetupArraysInSolverUnits(-1, -1, -1, False)
                LossValue2 = -1
                LossValue3 = -1
            Case lossModelEnum.lossModelPolynomial
            Case lossModelEnum.lossModelFromTable
            Case lossModelEnum.lossModelNone
            Case lossModelEnum.lossModelSpecific
            Case lossModelEnum.lossModelKVariable
                IsDynamicK = True
                LossValue2 = -1
                LossValue3 = -1
            Case lossModelEnum.lossModelDarby3K
                IsDynamicK = True
                If Category = addlossCatEnum.addlossCatElbow Then
                    ' The 3K constants are rebuilt from the geometry value into LossValue,
                    ' LossValue2 and LossValue3, since BuildData does not store them.
                    Darby3KLossTypeValues_Elbows(AddLossGeometryValue, LossValue, LossValue2, LossValue3)
                ElseIf Category = addlossCatEnum.addlossCatValve Or Category = addlossCatEnum.addlossCatChkValve Then
                    Darby3KLossTypeValues_Valves(AddLossGeometryValue, LossValue, LossValue2, LossValue3)
                End If
        End Select
        R_D = 0.0!
        If Category = addlossCatEnum.addlossCatElbow Then
            ' A subtype shorter than 4 characters leaves R_D at 0; the exit skips only this last
            ' step.
            If AddLossSubType.Length < 4 Then Exit Sub
            If AddLossSubType.Substring(0, 4) = "r/D=" Then
                ' The text after the 4-character prefix becomes R_D; for example, "r/D=1.5" gives
                ' 1.5.
                R_D = CSingle(RightX(AddLossSubType, 4), True, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' ID starts at -1 until ParseData or a caller assigns one, and the data version starts at 1.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        mvarDataVersion = 1    'init data version with this component's version number
        ID = -1
        IsDynamicK = False
        OrigFromModelFile = False
    End Sub
    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

End Class
