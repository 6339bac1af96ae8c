' Builds the text for the text-only columns of the valve and tank summary tables. It also resolves
' a heat exchanger summary row to either a junction index or a value read from a transient output
' file. Each text routine picks a row range from Index, asks a per-object lookup routine for a
' junction index for each row, and writes a language-table string into TempStrArray(n). A positive
' junction index means the live JctObj entry is read. Otherwise values come from the
' multi-scenario summary objects or stored status codes, or the row gets the not-applicable text.
' For a transient valve status call made without localTimeStep, the time step comes from the
' output or visual report window that is active, so that window's CurrentStep must already be set.
#Region "Imports"

Imports System.IO
Imports DevExpress.XtraEditors
Imports Northwoods.Go
Imports Northwoods.Go.Layout
Imports Northwoods.Go.Draw
Imports CodeBase.GlobalDeclarations
Imports CodeBase.FATHOM_GUI_Mod
Imports CodeBase.ComponentData
Imports CodeBase.Common_Mod
Imports CodeBase.Pipe_Mod
Imports CodeBase.Junction_Mod


#End Region

Partial Module SolveMod

    ''' <summary>
    ''' Returns its results through JctIndex and TransValue. With Index = -1 the row comes from
    ''' MSHexSumOutput, and with any other Index it comes from RowHexIndex. On return, a positive
    ''' JctIndex tells the caller to read JctObj. A JctIndex of 0 tells it to use TransValue. A
    ''' JctIndex of -1 marks a row from another scenario whose text-only output is skipped.
    ''' </summary>
    Private Sub GetHexSumJctIndexOrValueFromOutFile(ByRef Index As Integer, _
                                                   ByRef OutputRow As Integer, _
                                                   ByRef RowHexIndex() As Integer, _
                                                   ByRef OutType As Integer, _
                                                   ByRef TimeStep As Integer, _
                                                   ByRef GetDataFromTransientFile As Boolean, _
                                                   ByRef JctIndex As Integer, _
                                                   ByRef TransValue As Double)
        'Index -1 means using the MS Summary Object
        Dim ObjIndex As Integer
        Dim PipeIndex As Integer
        Dim TransOutIndex As Integer
        Dim FileObjType As TransObjTypeEnum
        Dim FileTag As Integer
        Dim TimeOption As String
        Dim AveValue As Single

        ' For the multi-scenario summary, the object type index and the transient file index for
        ' the row's scenario come from MSHexSumOutput. The Index >= 0 block below is skipped in
        ' that case, so these two values feed the transient read unchanged.
        If Index = -1 Then
            'May be either current scen index or all other scenario index
            JctIndex = MSHexSumOutput(OutputRow)
            ObjIndex = MSHexSumOutput.ObjTypeIndex(OutputRow)
            TransOutIndex = MSOutputTransFileIndex(MSHexSumOutput.MSOutScenIndex(OutputRow))
        Else
            JctIndex = RowHexIndex(OutputRow) 'Current Scen Only (current row entry is always 1)
        End If

        If JctIndex > 0 Then
            If GetDataFromTransientFile = True Then
                'Current scenario table number
                If Index >= 0 Then 'Current scenario values
                    ' A positive result selects a scenario-specific file. A result of 0 falls
                    ' through to the default file check, and a negative value skips both and ends
                    ' in the no-file flag.
                    TransOutIndex = GetCurrentScenarioTransOutFileIndex()
                    If TransOutIndex > 0 Then
                        If MSOutputTransFile(TransOutIndex).FileIsOpen Then 'use an open scenario-specific file
                            FileObjType = TransObjTypeEnum.TransObjTypeHex
                            FileTag = JctObj(JctIndex).Number
                            ' ObjIndex is this exchanger's position in the file, found by using
                            ' the junction Number as the tag.
                            ObjIndex = GetTransFileIndexFromTag(TransOutIndex, FileObjType, FileTag, 0)
                        Else
                            ' A scenario file that exists but is not open is treated as absent, so
                            ' the default file is tried next.
                            TransOutIndex = 0
                        End If
                    End If
                    If TransOutIndex = 0 Then 'Files not created or not set up to save to file
                        If TransOutFile.FileIsOpen Then 'use default scenario file
                            TransOutIndex = 0
                            FileObjType = TransObjTypeEnum.TransObjTypeHex
                            FileTag = JctObj(JctIndex).Number
                            ObjIndex = GetTransFileIndexFromTag(TransOutIndex, FileObjType, FileTag, 0)
                        Else
                            ' With -1, the read below returns the no-file flag instead of touching
                            ' any file.
                            TransOutIndex = -1 'no files created
                        End If
                    End If
                End If
                ' Dispatches on TransOutIndex: 0 reads the default TransOutFile, and a positive
                ' value reads that scenario's file. For example, an open scenario file at index 2
                ' is read through MSOutputTransFile(2). A negative value yields the flag for code
                ' 3.
                If TransOutIndex = 0 Then
                    TransValue = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypeHex, _
                                                            ObjIndex, OutType, 0, TimeStep, "None", True, 0)
                ElseIf TransOutIndex > 0 Then
                    TransValue = MSOutputTransFile(TransOutIndex).GetSingleValue(TransObjTypeEnum.TransObjTypeHex, _
                                                            ObjIndex, OutType, 0, TimeStep, "None", True, 0)
                Else
                    TransValue = GetSpecialOutputFlags(3, False) 'no file
                End If
                ' JctIndex is cleared so the caller uses TransValue rather than a live junction.
                JctIndex = 0

            Else
                TransValue = 0

                If Index = -1 Then
                    'May be either current scen index or all other scenario index
                    JctIndex = MSHexSumOutput.CurrentScenarioObjIndex(OutputRow)
                    ' Text-only columns are filled from live junction objects of the current
                    ' scenario. Rows belonging to other scenarios therefore get -1 so callers skip
                    ' them.
                    If HexSumOutputParams(OutType).TextOnlyOutput Then
                        If MSHexSumOutput.ScenIndex(OutputRow) <> ScenarioMgr.CurrentNumber Then
                            JctIndex = -1 'skip text only output for other scenarios
                        End If
                    End If
                End If
            End If
        Else
            ' A row entry of 0 or below means there is no summary record, so the flag value is
            ' returned with JctIndex 0.
            TransValue = GetSpecialOutputFlags(3, False) 'no summary record
            JctIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Fills TempStrArray with valve type, status or relief pipe name text for the rows chosen by
    ''' Index. Each row goes through GetValveSumJctIndexOrValueFromOutFile to decide whether a live
    ''' junction or stored status data supplies the text. TempStrArray must be sized to cover
    ''' endIndex.
    ''' </summary>
    Friend Sub GetValveSumTextOnlyVars(ByRef NumDataObjs As Integer, _
                                            ByRef RowValveIndex() As Integer, _
                                            ByRef TempStrArray() As String, _
                                            ByRef OutType As Integer, _
                                            ByRef Index As Integer, _
                                            Optional ByRef localTimeStep As Integer = -1)
        Dim n As Integer
        Dim startIndex As Integer
        Dim endIndex As Integer
        Dim PipeIndex As Integer
        Dim PumpIndex As Integer
        Dim OpenText As String
        Dim EstPressInTank As Single
        Dim JctType As Integer
        Dim JctIndex As Integer
        Dim RelJctIndex As Integer
        Dim CtrlValveType As Integer
        Dim n1 As Integer
        Dim n2 As Integer
        Dim n3 As Integer
        Dim n4 As Integer
        Dim n5 As Integer
        Dim GetDataFromTransientFile As Boolean
        Dim TimeStep As Integer
        Dim TransValue As Double
        Dim ObjType As objtypesEnum

        'Make sure analysis type and current step are set
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            ' Steady results never request transient data, and step 0 is passed throughout.
            GetDataFromTransientFile = False
            TimeStep = 0
        Else
            GetDataFromTransientFile = True
            ' A localTimeStep of 0 or more overrides the window's step. The default of -1 means
            ' the current step of the active window is used.
            If localTimeStep >= 0 Then
                TimeStep = localTimeStep
            Else
                If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then
                    TimeStep = FORMVisual.CurrentStep 'change per the active form
                Else
                    TimeStep = FORMOutput.CurrentStep 'change per the active form
                End If
            End If
        End If
        ' A positive Index writes just that row; for example, Index = 3 fills only
        ' TempStrArray(3). Index = -1 covers every multi-scenario row, for example rows 1..4 when
        ' NumItems is 4. Any other value covers 1..NumDataObjs.
        If Index > 0 Then
            startIndex = Index
            endIndex = Index
        ElseIf Index = -1 Then
            startIndex = 1
            endIndex = MSValveSumOutput.NumItems
        Else
            startIndex = 1
            endIndex = NumDataObjs
        End If
        ' OutType selects the column: 1 is type, 11 is status and 12 is relief pipe name. Every
        ' other code gets the not-applicable text.
        Select Case OutType
            Case 1  'type
                For n = startIndex To endIndex
                    ' Valve type does not change over time, so step 0 is passed with no transient
                    ' read requested.
                    GetValveSumJctIndexOrValueFromOutFile(Index, n, RowValveIndex, OutType, 0, False, _
                                        JctIndex, TransValue)
                    If JctIndex > 0 Then
                        JctType = JctObj(JctIndex).JctType
                    Else
                        ' Without a live junction index, the type is read from the JctObj entry
                        ' that MSValveSumOutput maps this row to in the current scenario.
                        JctType = JctObj(MSValveSumOutput.CurrentScenarioObjIndex(n)).JctType
                    End If
                    ' Junction type codes not listed here leave TempStrArray(n) as it was.
                    Select Case JctType
                        Case 8 'regular valve
                            TempStrArray(n) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "REGULAR", "", "", "", "", "", "")
                        Case 21 'relief valve
                            TempStrArray(n) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "RELIEF", "", "", "", "", "", "")
                        Case 10 'check valve
                            TempStrArray(n) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "CHECK", "", "", "", "", "", "")
                        Case 9 'control valve
                            If JctIndex > 0 Then
                                CtrlValveType = JctObj(JctIndex).JControlValve.ValveType
                            Else
                                ' Without a junction, the control valve subtype comes from stored
                                ' status data under code 63 for this summary row and time step.
                                ObjType = objtypesEnum.objtypeValveSummary
                                CtrlValveType = GetSpecCondAndStatus(ObjType, n, 63, TimeStep)
                            End If
                            ' Subtypes outside 0 to 3 write nothing for this row.
                            Select Case CtrlValveType
                                Case 0 'PRV
                                    TempStrArray(n) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "PRV", "", "", "", "", "", "")
                                Case 1 'PSV
                                    TempStrArray(n) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "PSV", "", "", "", "", "", "")
                                Case 2 'FCV
                                    TempStrArray(n) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "FCV", "", "", "", "", "", "")
                                Case 3 'PDCV
                                    TempStrArray(n) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "PDCV", "", "", "", "", "", "")
                            End Select
                        Case 27 'three-way valve
                            TempStrArray(n) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "THREE-WAY", "", "", "", "", "", "")
                    End Select
                Next n
            Case 11 'status
                For n = startIndex To endIndex
                    ' Status can vary with time, so the real time step and transient flag are
                    ' passed.
                    GetValveSumJctIndexOrValueFromOutFile(Index, n, RowValveIndex, OutType, TimeStep, _
                                        GetDataFromTransientFile, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        JctType = JctObj(JctIndex).JctType
                        ' n2, n3 and n4 hold the special condition, model status and junction
                        ' state. The else branch reads the same three values from stored data
                        ' under codes 61, 59 and 62.
                        n2 = JctObj(JctIndex).SpecialConditionSolver
                        n3 = JctObj(JctIndex).ModelStatus
                        n4 = JctObj(JctIndex).GetJctState
                    Else
                        JctType = JctObj(MSValveSumOutput.CurrentScenarioObjIndex(n)).JctType
                        ObjType = objtypesEnum.objtypeValveSummary
                        n2 = GetSpecCondAndStatus(ObjType, n, 61, TimeStep)
                        ObjType = objtypesEnum.objtypeValveSummary
                        n3 = GetSpecCondAndStatus(ObjType, n, 59, TimeStep)
                        ObjType = objtypesEnum.objtypeValveSummary
                        n4 = GetSpecCondAndStatus(ObjType, n, 62, TimeStep)
                    End If
                    ' Open is the default text. Each type below overrides it only when one of its
                    ' codes matches, so unlisted types, and listed types with no match, show Open.
                    OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Open", "", "", "", "", "", "")
                    Select Case JctType
                        Case 8 'regular valve
                            If n2 = 1 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "", "", "")
                            End If
                        Case 21 'relief valve
                            ' The tests run in order, so model status 7 or 8 wins over a
                            ' user-forced open (n2 = 2). When none of them match, a relief valve
                            ' reads Closed rather than Open.
                            If n3 = 7 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Cracked Open", "", "", "", "", "", "")
                            ElseIf n3 = 8 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", "")
                            ElseIf n2 = 2 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Opened By User", "", "", "", "", "", "")
                            Else
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed", "", "", "", "", "", "")
                            End If
                        Case 10 'check valve
                            ' Model status 5 takes precedence over user settings. Junction state 1
                            ' is reported as Failed Closed only when no user setting applies.
                            If n3 = 5 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed Closed", "", "", "", "", "", "")
                            ElseIf n2 = 1 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "", "", "")
                            ElseIf n2 = 2 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Opened By User", "", "", "", "", "", "")
                            ElseIf n4 = 1 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed Closed", "", "", "", "", "", "")
                            End If
                        Case 9 'control valve
                            ' Model status codes 5, 6, 3, 4 and 11 are tested before the user
                            ' special condition in n2, so a failure or closure status hides a user
                            ' setting.
                            If n3 = 5 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed Closed", "", "", "", "", "", "")
                            ElseIf n3 = 6 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed Open", "", "", "", "", "", "")
                            ElseIf n3 = 3 Then
                                ' A live junction names the object that closed it. A row without a
                                ' junction shows the generic Another Object text instead.
                                If JctIndex > 0 Then
                                    OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "", "", "") & _
                                               " " & JctObj(JctIndex).JctClosedBy
                                Else
                                    OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "", "", "") & _
                                              " " & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Another Object", "", "", "", "", "", "")
                                End If
                            ElseIf n3 = 4 Then
                                ' Status 4 passes JctClosedBy through FirstClsBy before appending
                                ' it, whereas status 3 appends it as is.
                                If JctIndex > 0 Then
                                    OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "", "", "") & _
                                                " " & FirstClsBy(JctObj(JctIndex).JctClosedBy)
                                Else
                                    OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "", "", "") & _
                                                " " & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Another Object", "", "", "", "", "", "")
                                End If
                            ElseIf n3 = 11 Then
                                ' The flow of the first connected pipe picks the wording: 0 or
                                ' more gives the add-pressure text, and a negative flow such as
                                ' -1.5 gives the reverse-flow text. Rows without a live junction
                                ' use 0 and so get the add-pressure text.
                                If JctIndex > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    EstPressInTank = PipeObj(PipeIndex).OutputFlowPipe
                                Else
                                    EstPressInTank = 0
                                End If
                                If EstPressInTank >= 0 Then
                                    OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed - Had to add pressure", "", "", "", "", "", "")
                                Else
                                    OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed - Reverse Flow/Had to add pressure", "", "", "", "", "", "")
                                End If
                            ElseIf n2 = 1 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "", "", "")
                            ElseIf n2 = 2 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Opened By User", "", "", "", "", "", "")
                            End If
                        Case 27 'three-way valve
                            If n2 = 1 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "", "", "")
                            ElseIf n2 = 3 And RowValveIndex(n) > 0 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "", "", "")
                            ElseIf n2 = 4 And RowValveIndex(n) < 0 Then
                                OpenText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "", "", "")
                            End If
                    End Select
                    ' Written for every row in the range, so OpenText is reset and stored on each
                    ' pass.
                    TempStrArray(n) = OpenText
                Next n

            Case 12 'Relief Pipe Name
                For n = startIndex To endIndex
                    ' Step 0 and no transient read are passed because a name does not vary with
                    ' time.
                    GetValveSumJctIndexOrValueFromOutFile(Index, n, RowValveIndex, OutType, 0, False, _
                                        JctIndex, TransValue)
                    If JctIndex > 0 Then
                        ' Only a live junction supplies a name; every other row shows the
                        ' not-applicable text.
                        TempStrArray(n) = JctObj(JctIndex).Name
                    Else
                        TempStrArray(n) = GetSpecialOutputTextNA()
                    End If
                Next n
            ' Any unhandled column fills the whole row range with the not-applicable text.
            Case Else  'all other values
                For n = startIndex To endIndex
                    TempStrArray(n) = GetSpecialOutputTextNA()
                Next n
        End Select
    End Sub
    ''' <summary>
    ''' Fills TempStrArray with tank name, type or thermodynamic specification text, using the same
    ''' row range rule as the valve routine. Tank text does not depend on time, so no time step is
    ''' worked out and every lookup passes step 0 with no transient read.
    ''' </summary>
    Friend Sub GetTankSumTextOnlyVars(ByRef NumDataObjs As Integer, _
                                            ByRef RowTankIndex() As Integer, _
                                            ByRef TempStrArray() As String, _
                                            ByRef OutType As Integer, _
                                            ByRef Index As Integer)
        Dim n As Integer
        Dim startIndex As Integer
        Dim endIndex As Integer
        Dim JctIndex As Integer
        Dim TransValue As Double
        Dim GetDataFromTransientFile As Boolean
        ' With Index = -1 the row count comes from MSTankSumOutput.NumItems.
        If Index > 0 Then
            startIndex = Index
            endIndex = Index
        ElseIf Index = -1 Then 'Specify dynamic Summary object
            startIndex = 1
            endIndex = MSTankSumOutput.NumItems
        Else
            startIndex = 1
            endIndex = NumDataObjs
        End If
        ' Tank column codes differ from the valve codes: here 1 is name and 2 is type, with 16 for
        ' the thermodynamic specification.
        Select Case OutType
            Case 2 'type
                For n = startIndex To endIndex
                    GetTankSumJctIndexOrValueFromOutFile(Index, n, RowTankIndex, OutType, 0, _
                                                        False, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        ' GetTankTypeText turns the tank type into the key that is then looked up
                        ' in the tank language group.
                        TempStrArray(n) = LanguageObj.GetLangString(LangGroupEnum.langgroupTANK_INFO, GetTankTypeText(JctObj(JctIndex).JTank.TankType), "", "", "", "", "", "")
                    Else
                        TempStrArray(n) = GetSpecialOutputTextNA()
                    End If
                Next
            Case 1  'name
                For n = startIndex To endIndex
                    GetTankSumJctIndexOrValueFromOutFile(Index, n, RowTankIndex, OutType, 0, _
                                                        False, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        TempStrArray(n) = JctObj(JctIndex).Name
                    Else
                        TempStrArray(n) = GetSpecialOutputTextNA()
                    End If
                Next
            Case 16 'thermodynamic specification
                For n = startIndex To endIndex
                    GetTankSumJctIndexOrValueFromOutFile(Index, n, RowTankIndex, OutType, 0, _
                                                        False, JctIndex, TransValue)
                    If JctIndex > 0 Then
                        ' A FiniteTankThermodynamics value of 0 is shown as adiabatic, and any
                        ' other value is shown as isothermal.
                        If JctObj(JctIndex).JTank.FiniteTankThermodynamics = 0 Then
                            TempStrArray(n) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Adiabatic", "", "", "", "", "", "") 'adiabatic
                        Else
                            TempStrArray(n) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Isothermal", "", "", "", "", "", "") 'isothermal
                        End If
                    Else
                        TempStrArray(n) = GetSpecialOutputTextNA()
                    End If
                Next
            Case Else  'all other values
                ' Every other tank column gets the not-applicable text for each row in range.
                For n = startIndex To endIndex
                    TempStrArray(n) = GetSpecialOutputTextNA()
                Next n
        End Select
    End Sub
End Module
