Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.IO
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports C1.Win.C1FlexGrid.Classic
Imports EGIS.ShapeFileLib

Imports DevExpress.Utils
Imports DevExpress.Spreadsheet

Partial Module Output_Mod

#Region "Global Function Calls"

    '********************************************************************************
    '*   This function the output file of the transient run.                        *
    '* Inputs:                                                                      *
    '* Outputs:                                                                     *
    '* Notes:                                                                       *
    '********************************************************************************
    Public Sub ExportOutput(FileName As String, Separator As String, Quote As String, Optional BatchFlagExportOutput As Object = False)
        Dim PrintSetup As PrintFormatProps = FORMOutput.PrintFormat
        Dim FNum As Integer
        Dim ActiveFrm As Form
        Dim ExportedGrid As C1FlexGridClassic
        Dim ExportedList As AFTListBox
        ' Errors are suppressed only in EXE mode with error trapping on. Otherwise an exception
        ' leaves this routine before FileClose.
        If EXE_Mode And SolveMod.ErrorTrap Then On Error Resume Next

        Dim ctr As Integer
        ctr = FORMMDI.PrimaryWindowActive
        Dim Hdr1, Hdr2 As String
        Hdr1 = ""
        Hdr2 = ""
        FNum = FreeFile()
        ' OpenMode.Output creates the file or replaces any existing content.
        FileOpen(FNum, FileName, OpenMode.Output)
        Dim StartedInModelDataFile, FirstTime As Boolean
        Dim Header1 As String
        Dim Length As Integer
        Dim FillString As String
        StartedInModelDataFile = False
        FirstTime = False
        Dim ModelDataAdded As Boolean = False
        Dim OutputPrinted As Boolean = False ' Keeps the sizing summary's order in the output file

        ' PrimaryWindowActive picks the starting window: 2 is the input window and 3 the output
        ' window. Any other value keeps the output form's PrintFormat, which was read when
        ' PrintSetup was declared.
        Select Case ctr
            Case 2
                With FORMInput
                    FORMMDI.SetActiveForm(FORMInput)
                    PrintSetup = .PrintFormat
                End With
            Case 3
                'back to output window -------------------
                If (FORMOutput.PrintFormat.PrintModelDataExtra) Then
                    ' Forcing ctr to 2 makes the first pass export the input data.
                    ' StartedInModelDataFile then sends the run back through Repeat for the output
                    ' data.
                    ctr = 2

                    With FORMInput
                        FORMMDI.SetActiveForm(FORMInput)
                        PrintSetup = .PrintFormat
                    End With

                    StartedInModelDataFile = True
                Else
                    FORMOutput.SetupPrintFormatting()
                    PrintSetup = FORMOutput.PrintFormat
                End If
        End Select

        If StartedInModelDataFile Then
            FillString = "="
            Header1 = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "BEGINNING OF INPUT DATA", "", "", "", "", "", "")
            ' The banner is the header wrapped in "== " and " ==", with a rule of "=" of the same
            ' width above and below. For a 23-character header, the lines are 29 characters wide.
            Header1 = New String(FillString, 2) & " " & Header1 & " " & New String(FillString, 2)
            Length = Header1.Length
            FillString = New String(FillString, Length)
            PrintLine(FNum, FillString)
            PrintLine(FNum, Header1)
            PrintLine(FNum, FillString)
            PrintLine(FNum, "")
            PrintLine(FNum, "")
        End If
' Each pass writes the general, pipe, junction and sizing sections from the current PrintSetup.
' When the input data is included, the first pass uses the input form's format with ctr = 2. The
' second pass uses the output form's format with ctr = 3, and the block after the junction loop
' ends it.
Repeat:
        'Start Output
        With PrintSetup.General
            For Each pi In .Values
                If pi.Selected And pi.Show Then
                    ' Check if own solution exists
                    ' Warnings
                    If pi.Text = "Warnings" Then
                        If TypeOf pi.TabPage.Controls(0) Is ListBox Then
                            Dim ls As ListBox = TryCast(pi.TabPage.Controls(0), ListBox)
                            Dim item As String
                            For Each item In ls.Items
                                If item = "No Warnings" Then
                                    GoTo SkipNoWarnings
                                End If
                            Next
                        ElseIf TypeOf pi.TabPage.Controls(0) Is TreeList Then
                            Dim tree As TreeList = TryCast(pi.TabPage.Controls(0), TreeList)
                            Dim node As TreeListNode
                            For Each node In tree.Nodes
                                If node.GetDisplayText(0) = "No Warnings" Then
                                    GoTo SkipNoWarnings
                                End If
                            Next
                        End If
                    End If
                    ' Model Reference Information does not export its tab control. It prints the
                    ' heading and then ComponentData.OutputData.OutputReference in its place.
                    If pi.Text <> "Model Reference Information" Then
                        PrintLine(FNum, "")
                        PrintLine(FNum, pi.Text)
                        PrintLine(FNum, "")
                        If pi.TabPage.Controls.Count > 0 Then
                            If TypeOf pi.TabPage.Controls(0) Is ListBox Then
                                Dim aList As ListBox
                                aList = TryCast(pi.TabPage.Controls(0), ListBox)
                                ExportList(FNum, aList, Separator, Quote)
                                PrintLine(FNum, "")
                            ElseIf TypeOf pi.TabPage.Controls(0) Is C1FlexGridClassic Then
                                Dim grid As C1FlexGridClassic
                                grid = TryCast(pi.TabPage.Controls(0), C1FlexGridClassic)
                                ExportGrid(FNum, grid, Separator, Quote)
                                PrintLine(FNum, "")
                            ElseIf TypeOf pi.TabPage.Controls(0) Is TreeList Then
                                Dim tree As TreeList = TryCast(pi.TabPage.Controls(0), TreeList)
                                ExportTree(FNum, tree, Quote)
                                PrintLine(FNum, "")
                            Else
                                ' For a control type with no exporter, only its quoted type name
                                ' is written, so the section still appears in the file.
                                PrintLine(FNum, Quote & TypeName(pi.TabPage.Controls(0)) & Quote)
                                PrintLine(FNum, "")
                            End If
                        End If
                    Else
                        If pi.Selected Then
                            ' Hdr1 and Hdr2 stay empty throughout this routine, so section
                            ' headings print as bare text.
                            PrintLine(FNum, Hdr1 & pi.Text & Hdr2)
                            PrintLine(FNum, "")
                            ' Print file reference
                            PrintLine(FNum, ComponentData.OutputData.OutputReference)
                            PrintLine(FNum, "")
                            OutputPrinted = True
                        End If
                    End If
                End If
SkipNoWarnings:
            Next pi
        End With
        With PrintSetup.Pipe
            For Each pi In .Values
                If pi.Selected And pi.Show Then
                    If pi.TabPage.Controls.Count > 0 Then
                        PrintLine(FNum, "")
                        ' In batch mode the section titles and the blank line after each grid are
                        ' left out, so consecutive tables sit closer together.
                        If Not BatchMode Then
                            ' The "Pipes" tab is retitled by pass: "Pipe Input Table" while ctr is
                            ' 2, otherwise "Pipe Output Table".
                            If pi.TabPage.Text = "Pipes" Then
                                If ctr = 2 Then
                                    PrintLine(FNum, Hdr1 & "Pipe Input Table" & Hdr2)
                                Else
                                    PrintLine(FNum, Hdr1 & "Pipe Output Table" & Hdr2)
                                End If
                            Else
                                PrintLine(FNum, Hdr1 & pi.TabPage.Text & Hdr2)
                            End If
                            PrintLine(FNum, "")
                        End If
                        If TypeOf pi.TabPage.Controls(0) Is ListBox Then
                            Dim aList As ListBox
                            aList = TryCast(pi.TabPage.Controls(0), ListBox)
                            ExportList(FNum, aList, Separator, Quote)
                            PrintLine(FNum, "")
                            PrintLine(FNum, "")
                            PrintLine(FNum, "")
                        ElseIf TypeOf pi.TabPage.Controls(0) Is C1FlexGridClassic Then
                            Dim grid As C1FlexGridClassic
                            grid = TryCast(pi.TabPage.Controls(0), C1FlexGridClassic)
                            ExportGrid(FNum, grid, Separator, Quote)
                            If Not BatchMode Then
                                PrintLine(FNum, "")
                            End If
                        End If
                    End If
                End If
            Next pi
        End With
        With PrintSetup.Junction
            For Each pi In .Values
                ' Go by order in program
                If pi.Selected And pi.Show Then
                    ' When the batch flag is passed, the Multiple Losses tab is skipped entirely.
                    ' With Option Strict Off, the Object flag is combined with the Boolean test
                    ' late-bound.
                    If (BatchFlagExportOutput And pi.TabPage.Text = "Multiple Losses") Then
                        Continue For
                    End If
                    'Check if needing to display table
                    If pi.TabPage.Controls.Count > 0 Then
                        If Not BatchMode Then
                            PrintLine(FNum, "")
                            ' The All Junctions and Transient tabs get fixed titles; every other
                            ' tab is titled with its tab text plus " Table".
                            If pi.TabPage.Text = "All Junctions" Then
                                PrintLine(FNum, Hdr1 & "All Junction Table" & Hdr2)
                            ElseIf pi.TabPage.Text = "Transient" Then
                                PrintLine(FNum, Hdr1 & "Junction Transient Data" & Hdr2)
                            Else
                                PrintLine(FNum, Hdr1 & pi.TabPage.Text & " Table" & Hdr2)
                            End If
                            PrintLine(FNum, "")
                        End If
                        If TypeOf pi.TabPage.Controls(0) Is ListBox Then
                            Dim aList As ListBox
                            aList = TryCast(pi.TabPage.Controls(0), ListBox)
                            ExportList(FNum, aList, Separator, Quote)
                            PrintLine(FNum, "")
                        ElseIf TypeOf pi.TabPage.Controls(0) Is C1FlexGridClassic Then
                            Dim grid As C1FlexGridClassic
                            grid = TryCast(pi.TabPage.Controls(0), C1FlexGridClassic)
                            ExportGrid(FNum, grid, Separator, Quote)
                            If Not BatchMode Then
                                PrintLine(FNum, "")
                            End If
                        End If
                        If Not BatchMode Then
                            PrintLine(FNum, "")
                            PrintLine(FNum, "")
                        End If
                    End If
                End If
            Next pi
        End With
        ' insert sizing summary to end of output file --------------- 17-Oct-2024
        If (GlobalDeclarations.IsAutomatedSizingUsedAny() And DiagramTreeModule.FormSizingSummary Is Nothing = False) Then
            With PrintSetup.Special
                For Each pi In .Values
                    If pi.Selected And pi.Show Then
                        If pi.Text = "Sizing Summary" Then
                            PrintLine(FNum, "")
                            PrintLine(FNum, Hdr1 & "Sizing Summary" & Hdr2)
                            PrintLine(FNum, "")
                            ' BuildTreeData's text is split on CR. The LF left at the start of
                            ' each piece is stripped below, so CRLF line breaks leave no blank
                            ' fragments.
                            Dim TreeText() As String = DiagramTreeModule.FormSizingSummary.BuildTreeData().Split(vbCr)
                            Dim TreeLine As String
                            For Each TreeLine In TreeText
                                ' Each tab becomes Quote & Separator & Quote, which turns a
                                ' tab-delimited tree line into one quoted field per cell. With
                                ' Quote " and Separator ",", the line a<tab>b is written as
                                ' "a","b".
                                PrintLine(FNum, Quote & TreeLine.Replace(Convert.ToChar(10), "").Replace(vbTab, Quote & Separator & Quote) & Quote)
                            Next
                            PrintLine(FNum, "")
                        End If
                    End If
                Next pi
            End With
        End If
        With FORMOutput
            If ctr = 2 Then
                If StartedInModelDataFile Then
                    ' This branch runs once: FirstTime is set inside it. It writes the output
                    ' banner, switches to the output form and its format, and sets ctr to 3. The
                    ' next pass then falls through to ExitFor instead of repeating again.
                    If StartedInModelDataFile And (FORMOutput.PrintFormat.PrintModelDataExtra = True And FirstTime = False) Then
                        PrintLine(FNum, "")
                        PrintLine(FNum, "")
                        FillString = "="
                        Header1 = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "BEGINNING OF OUTPUT DATA", "", "", "", "", "", "")
                        Header1 = New String(FillString, 2) & " " & Header1 & " " & New String(FillString, 2)
                        Length = Header1.Length
                        FillString = New String(FillString, Length)
                        PrintLine(FNum, FillString)
                        PrintLine(FNum, Header1)
                        PrintLine(FNum, FillString)
                        PrintLine(FNum, "")
                        PrintLine(FNum, "")
                        PrintLine(FNum, "")
                        FirstTime = True
                        ctr = 3
                        FORMMDI.SetActiveForm(FORMOutput)

                        PrintSetup = FORMOutput.PrintFormat
                    Else
                        GoTo ExitFor
                    End If
                    GoTo Repeat
                Else
                    ' Exports that start in the input window, without the extra model-data
                    ' request, end after one pass.
                    GoTo ExitFor
                End If
            End If
        End With
ExitFor:
        ActiveFrm = Nothing
        ExportedGrid = Nothing
        ExportedList = Nothing
        ' The file handle from FreeFile is released only here, and only when the export reaches
        ' this point.
        FileClose(FNum)
        ' The sizing summary's order in the output file --------------------------------
        '      The Sizing Summary section will export to the Output File after Model Data File by default when
        '      an Automated Design is Used. To reduce conflicts with other code this KB will add a new section to
        '      the end of the exported file with the Sizing Summary styled as per the default placement.
        '------------------------------------------------------------------------------------
    End Sub

#End Region

#Region "Local Function Calls"

    Public Sub GetDBDefault(Index As Integer, ByRef DBDefault As Integer, ByRef DBIndex As Integer)
        '***************************************************************************
        '*   This function gets the mapdata index based off the line
        '*   Param name
        '* Inputs:
        '* Outputs:
        '* Notes:
        '***************************************************************************
        Dim v As Integer

        DBDefault = 0

        ' The first database, in order from 1 to NumDatabases, that holds a positive value at
        ' Index wins. If none does, DBDefault is 0 and DBIndex keeps whatever value the caller
        ' passed in.
        For v = 1 To NumDatabases
            If DatabaseObj(v)(Index) > 0 Then
                DBDefault = DatabaseObj(v)(Index)
                DBIndex = v
                Exit For
            End If
        Next v
    End Sub

    Public Function GetDeltaSymbol(ByRef DeltaType As Integer) As String
        '*******************************************************************************
        '*
        '* Inputs:
        '* Outputs:
        '* Notes:
        '*******************************************************************************
        GetDeltaSymbol = ""
        ' Delta types not listed here return an empty string.
        Select Case DeltaType
            Case 36
                GetDeltaSymbol = "dEl"
            Case 1
                GetDeltaSymbol = "dP"
            Case 3
                GetDeltaSymbol = "dPo"
            Case 7
                GetDeltaSymbol = "dHGL"
            Case 9
                GetDeltaSymbol = "dEGL"
            Case 14
                GetDeltaSymbol = "dT"
        End Select



    End Function

    Public Function IsJctOutputParameterUsed(Index As Integer) As Integer
        '*********************************************************************************
        '*
        '* Inputs:
        '* Outputs:
        '* Notes:
        '*********************************************************************************
        If EXE_Mode Then On Error Resume Next

        ' The function returns Integer, so True is stored as -1. Callers get -1 for a displayed
        ' parameter and 0 otherwise.
        If ComponentData.JctOutputParams(Index).DisplayStatus > 0 Then
            IsJctOutputParameterUsed = True
        Else
            IsJctOutputParameterUsed = 0
        End If

    End Function

    Public Function IsPipeOutputParameterUsed(Index As Integer) As Integer
        '******************************************************************************
        '*
        '* Inputs:
        '* Outputs:
        '* Notes:
        '******************************************************************************
        If EXE_Mode Then On Error Resume Next

        ' The result is -1 when the pipe parameter's DisplayStatus is positive and 0 otherwise,
        ' because True converts to -1.
        If ComponentData.PipeOutputParams(Index).DisplayStatus > 0 Then
            IsPipeOutputParameterUsed = True
        Else
            IsPipeOutputParameterUsed = 0
        End If

    End Function

    Friend Function GetVRParameterCheckEnum(ByRef InOutType As Integer, ByRef FilterType As Integer, ByVal GroupEnum As VisualReportControl_Form.OutputParamGroupEnum, ByVal ParamGroup() As OutputParameter, ByRef ParamID As Integer, Optional ByVal DisplayOrderParamIndex As Integer = 0, Optional ByVal DisplayOrderGroup() As OutputDisplayStruct = Nothing) As C1.Win.C1FlexGrid.CheckEnum
        '****************************************************************************************************************************************
        '*   This procedure returns a C1.Win.C1FlexGrid.CheckEnum telling whether a given parameter ID and InOut type and filter type exist in VisualOutput, a VisualPrefInfo structure.
        '*   Added filter types are design requirements, for each of Pipes, Junctions, Pumps, and Valves. Filter type can be 0 for "No Filter", or can be a design requirement type when the type selected is design requirements.
        '* Inputs:
        '* Outputs:
        '* Notes: Also added the ability to filter by units. This is only for the ParamID parameter (first parameter after FilterType).  If this is a Sizing Summary Workbook, this is not done by parameter ID, but by grouped index, and variables like DisplayOrderParamIndex and DisplayOrderGroup should be supplied.  Each parameter requires a DisplayOrderParamIndex and DisplayOrderGroup set, or they can both be zero and Nothing for the general case.
        '****************************************************************************************************************************************
        'Declare local variables
        Dim MaxRows As Integer
        Dim i As Integer
        If EXE_Mode Then On Error Resume Next
        With Graphics.VisualOutput
            Dim NumArray() As Integer = .GetVRNumGroupArray(GroupEnum)
            Dim ParamIDArray(,) As Integer = .GetVRParamIDGroupArray(GroupEnum)
            Dim UnitsArray(,) As String = .GetVRUnitsGroupArray(GroupEnum)

            MaxRows = NumArray(InOutType)
            ' VisualOutput rows are 1-based. NumArray(InOutType) gives how many rows of that InOut
            ' section are filled.
            For i = 1 To MaxRows
                ' With InOutType 1 and no filter, a row matches only if both the ID and, for
                ' parameters that use units, the display units agree; in the general case, with no
                ' DisplayOrderGroup, the ID alone decides.
                If InOutType = 1 And FilterType = 0 Then
                    'Then we have sorted by the Numeric Display order if user allowed.
                    If ParamIDArray(InOutType, i) = ParamID Then
                        If ParamGroup(ParamID).UsesUnits AndAlso DisplayOrderGroup IsNot Nothing Then
                            If UnitsArray(InOutType, i) = DisplayOrderGroup(DisplayOrderParamIndex).OutputDisplayUnits Then
                                'Don't filter by units if the parameter doesn't use units (like branch results)
                                GetVRParameterCheckEnum = C1.Win.C1FlexGrid.CheckEnum.TSChecked
                                Exit Function
                            End If
                        Else
                            GetVRParameterCheckEnum = C1.Win.C1FlexGrid.CheckEnum.TSChecked
                            Exit Function
                        End If
                    End If
                ElseIf InOutType = 2 And FilterType = 0 Then
                    ' ResultIndex starts at 0 on every row, so it is nonzero only on the row whose
                    ' stored ID equals ParamID.
                    Dim ResultIndex As Integer = 0 'Find Index into Demand In or Demand Out groups, given the user id. Then use ResultIndex throughout routine.
                    If ParamIDArray(InOutType, i) = ParamID Then
                        ResultIndex = i
                    End If
                    If ResultIndex > 0 Then
                        ' The ID and display-order index are looked up by magnitude here, while
                        ' the row match above compares the signed ParamID.
                        If ParamGroup(Math.Abs(ParamID)).UsesUnits AndAlso DisplayOrderGroup IsNot Nothing Then
                            If UnitsArray(InOutType, i) = DisplayOrderGroup(Math.Abs(DisplayOrderParamIndex)).OutputDisplayUnits Then
                                'Don't filter by units if the parameter doesn't use units (like branch results)
                                GetVRParameterCheckEnum = C1.Win.C1FlexGrid.CheckEnum.TSChecked
                                Exit Function
                            End If
                        Else
                            GetVRParameterCheckEnum = C1.Win.C1FlexGrid.CheckEnum.TSChecked
                            Exit Function
                        End If
                    End If
                Else
                    ' Filtered lists and other InOut types are matched on the parameter ID alone,
                    ' without checking units.
                    If ParamIDArray(InOutType, i) = ParamID Then
                        GetVRParameterCheckEnum = C1.Win.C1FlexGrid.CheckEnum.TSChecked
                        Exit Function
                    End If
                End If
            Next
        End With
        ' This is reached only when no row matched.
        GetVRParameterCheckEnum = C1.Win.C1FlexGrid.CheckEnum.TSUnchecked

    End Function

    Friend Function GetVRParameterDesignRequirementCheckEnum(ByRef InOutType As Integer, ByVal DRType As VisualReportControl_Form.DesignRequirementTypeEnum, ByVal DRIndex As Integer) As C1.Win.C1FlexGrid.CheckEnum
        'This procedure closely follows the GetVRParameterCheckEnum procedure, but only for design requirements.
        'Set enum to nochecked and loop through all elements in VisualOutput array for each type.  Currently not case sensitive.
        With Graphics.VisualOutput

            ' Each design-requirement type scans its own constraint sets from 1 to
            ' NumConstraintSets. A DRType not listed here is left unchecked.
            Select Case DRType
                Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPipes
                    Dim NumPipeConstraints As Integer = PipeConstraints.NumConstraintSets
                    Dim i As Integer
                    For i = 1 To NumPipeConstraints
                        If .PipeDesignRequirements(InOutType, i) = DRIndex Then
                            GetVRParameterDesignRequirementCheckEnum = C1.Win.C1FlexGrid.CheckEnum.TSChecked
                            Exit Function
                        End If
                    Next
                Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsJcts
                    Dim NumJctConstraints As Integer = JctConstraints.NumConstraintSets
                    Dim i As Integer
                    For i = 1 To NumJctConstraints
                        If .JctDesignRequirements(InOutType, i) = DRIndex Then
                            GetVRParameterDesignRequirementCheckEnum = C1.Win.C1FlexGrid.CheckEnum.TSChecked
                            Exit Function
                        End If
                    Next
                Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPmps
                    Dim NumPmpConstraints As Integer = PumpConstraints.NumConstraintSets
                    Dim i As Integer
                    For i = 1 To NumPmpConstraints
                        If .PumpDesignRequirements(InOutType, i) = DRIndex Then
                            GetVRParameterDesignRequirementCheckEnum = C1.Win.C1FlexGrid.CheckEnum.TSChecked
                            Exit Function
                        End If
                    Next
                Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsValves
                    Dim NumValveConstraints As Integer = CVConstraints.NumConstraintSets
                    Dim i As Integer
                    For i = 1 To NumValveConstraints
                        If .ValveDesignRequirements(InOutType, i) = DRIndex Then
                            GetVRParameterDesignRequirementCheckEnum = C1.Win.C1FlexGrid.CheckEnum.TSChecked
                            Exit Function
                        End If
                    Next
            End Select

            'Default value for GetVRParameterDesignRequirementCheckEnum is Unchecked.
            If GetVRParameterDesignRequirementCheckEnum <> C1.Win.C1FlexGrid.CheckEnum.TSChecked Then GetVRParameterDesignRequirementCheckEnum = C1.Win.C1FlexGrid.CheckEnum.TSUnchecked
        End With
    End Function

    Friend Function NumUnitsInVR(GroupEnum As VisualReportControl_Form.OutputParamGroupEnum, ByRef InOutType As Integer) As Integer
        '***********************************************************
        '* Returns number of outputs in given section of VR
        '* Inputs: GroupEnum, InOutType
        '* Outputs:
        '* Notes:
        '***********************************************************
        If EXE_Mode Then On Error Resume Next
        Dim ParamArray1() As Integer = Graphics.VisualOutput.GetVRNumGroupArray(GroupEnum)
        Dim ParamArray2(,) As Integer = Graphics.VisualOutput.GetVRParamIDGroupArray(GroupEnum)
        Dim ParamArray3(,) As String = Graphics.VisualOutput.GetVRUnitsGroupArray(GroupEnum)
        Dim CurrentGroupArray() As OutputParameter = My.Forms.VisualReportControl_Form.GetOutputParamGroupFromGroupNumber(GroupEnum)

        NumUnitsInVR = 0
        With Graphics.VisualOutput
            Dim MaxRows = ParamArray1(InOutType)
            For i = 1 To MaxRows
                ' Stored parameter IDs can be negative, so the group array is indexed by their
                ' magnitude. Only rows whose parameter uses units are counted.
                If CurrentGroupArray(Math.Abs(ParamArray2(InOutType, i))).UsesUnits Then
                    NumUnitsInVR = NumUnitsInVR + 1
                End If
            Next

        End With
    End Function

    Public Function IsText(CheckString As String) As Integer
        '*******************************************************************************
        '*   This procedure tests to see if a string contains non-numeric characters.  If it does, it returns True (-1), else 0.
        '* Inputs:
        '* Outputs:
        '* Notes: We have to do this because the standard IsNumeric procedure doesn't check a further condition that only one "." or decimal symbol is permissible.
        '*******************************************************************************
        Dim i As Integer
        IsText = False
        ' An empty or Nothing string returns 0, so it is treated as not text.
        If String.IsNullOrEmpty(CheckString) Then
            IsText = False
        Else
            For i = 0 To CheckString.Length - 1
                ' A character is accepted if its AFTtoAsc value falls between those of "0" and
                ' "9", or equals that of ".", "-", "+", "e" or "E". Any other character makes the
                ' result -1. Only the character set is tested, not how often or where those
                ' symbols appear.
                If AFTtoAsc(CheckString.Substring(i, 1)) < AFTtoAsc("0") Or AFTtoAsc(CheckString.Substring(i, 1)) > AFTtoAsc("9") Then
                    If AFTtoAsc(CheckString.Substring(i, 1)) <> AFTtoAsc(".") And AFTtoAsc(CheckString.Substring(i, 1)) <> AFTtoAsc("-") And AFTtoAsc(CheckString.Substring(i, 1)) <> AFTtoAsc("+") And AFTtoAsc(CheckString.Substring(i, 1)) <> AFTtoAsc("e") And AFTtoAsc(CheckString.Substring(i, 1)) <> AFTtoAsc("E") Then
                        IsText = True ' anything could be put in the output combos so we need to test if it is not a number
                        Exit For
                    End If
                End If
            Next i
        End If

    End Function

    Public Function JctParameterText(Index As Integer) As String
        '***************************************************************************
        '*   This procedure returns a junction output parameter name (as shows on the FSGridArray column header) based on a passed in Index value.
        '* Inputs:
        '* Outputs:
        '* Notes:
        '***************************************************************************
        JctParameterText = ComponentData.JctOutputParams(Index).OutputCtrlName
    End Function

    Public Sub LoadPipeComboBox(ByRef Combo As AFTUnitComboBox, Index As Integer, Units As String)
        '****************************************************************************************************
        '*
        '* Inputs: This procedure loads the output combos with the correct parameter.
        '* Outputs:
        '* Notes:
        '****************************************************************************************************
        If EXE_Mode Then On Error Resume Next 'Turns on error-handling routine
        Combo.BindStart()
        With ComponentData.PipeOutputParams(Index)

            ' A UnitType of -1 means the parameter has no units. The routine then returns without
            ' loading any units into the combo.
            If .UnitType = -1 Then Combo.BindEnd() : Exit Sub
            LoadUnitsInCombo(Combo, .UnitType)

            Combo.BindEnd()

            ' The stored units are selected only if UnitsExist accepts them. Otherwise the combo
            ' keeps the selection it got from loading.
            If UnitsExist(Units) Then
                Dim result As Boolean = Change_ComboBox_ListIndex(Combo, Units, False, False, False)
            End If
        End With
    End Sub

    Public Function LoadPipeList(Index As Integer, Units As String) As Dictionary(Of Integer, String)
        '****************************************************************************************************
        '*   This procedure loads the output combos with the correct parameter.
        '* Inputs:
        '* Outputs: This procedure loads the output combos with the correct parameter.
        '* Notes:
        '****************************************************************************************************
        If EXE_Mode Then On Error Resume Next
        With ComponentData.PipeOutputParams(Index)
            ' Parameters without units give Nothing instead of an empty dictionary, so callers
            ' must test for Nothing.
            If .UnitType = -1 Then Return Nothing
            Dim Units_Dictionary = LoadUnitsInDictionary(.UnitType)
            Return Units_Dictionary
        End With
    End Function

    Public Sub LoadPipeTransientOutputComboBox(ByRef Combo As AFTUnitComboBox, Index As Integer, Units As String)
        '****************************************************************************************************
        '*   This procedure loads the output combos with the correct parameter.
        '* Inputs: This procedure loads the output combos with the correct parameter.
        '* Outputs:
        '* Notes:
        '****************************************************************************************************
        If EXE_Mode Then On Error Resume Next
        Combo.BindStart()
        With ComponentData.PipeTransOutputParams(Index)
            ' Same rule as the steady-state loader: a unitless transient parameter leaves the
            ' combo without units.
            If .UnitType = -1 Then Combo.BindEnd() : Exit Sub
            LoadUnitsInCombo(Combo, .UnitType)
            Combo.BindEnd()
            If UnitsExist(Units) Then
                Dim result As Boolean = Change_ComboBox_ListIndex(Combo, Units, False, False, False)
            End If
        End With

    End Sub

    Public Sub LoadJctComboBox(ByRef Combo As AFTUnitComboBox, Index As Integer, Units As String)
        '****************************************************************************************************
        '*   This procedure loads the output combos with the correct parameter.
        '* Inputs:
        '* Outputs:
        '* Notes:
        '****************************************************************************************************
        If EXE_Mode Then On Error Resume Next
        Combo.BindStart()
        With ComponentData.JctOutputParams(Index)
            If .UnitType = -1 Then Combo.BindEnd() : Exit Sub
            LoadUnitsInCombo(Combo, .UnitType)
            ' Here the stored units are selected before BindEnd, whereas the pipe loaders select
            ' them after it.
            If UnitsExist(Units) Then
                Dim result As Boolean = Change_ComboBox_ListIndex(Combo, Units, False, False, False)
            End If
        End With
        Combo.BindEnd()

    End Sub


#End Region

End Module
