' Builds and exports lists of output parameters for the module: it relabels slurry parameters,
' repairs display units that are no longer valid, fills list and combo controls with the
' parameters a user may pick, and writes grids, trees and lists to an open file. The parameter
' groups such as PipeOutputParams and the display-order records in OutputData are shared with the
' rest of the module; these routines read them, and some change them in place. The list loaders
' and CheckAndResetOutputUnits index those groups from 1, so slot 0 is never read. The export
' routines write with Print and PrintLine, so the caller must already have opened the file number
' they receive and must close it afterwards.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.VisualBasic.Devices
Imports Microsoft.Win32.UserPreferenceChangedEventArgs
Imports Microsoft.Win32.UserPreferenceCategory
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraCharts
Imports System.Windows.Forms.DataVisualization.Charting
Imports DevExpress.Spreadsheet

Partial Module Output_Mod
    'Development
    Private Sub PrintParametersToFile()
        ' StreamWriter with only a path creates or overwrites OutputParameters.txt, resolved
        ' against the current working directory.
        Dim FileNum As New StreamWriter("OutputParameters.txt")
        Dim Temp As Integer
        Dim OneParam As OutputParameter
        ' A jagged array of the parameter groups, so one loop can dump them all in this order; a
        ' group that is Nothing still gets its own separator line.
        Dim MyArray()() As OutputParameter = {PipeOutputParams, JctOutputParams, PipeInternalParams, _
        PipeOptOutputParams, PumpSumOutputParams, ValveSumOutputParams, _
        HexSumOutputParams, TankSumOutputParams, CostReportOutputParams, _
        PipeHTOutputParams, SlurryOutputParams, ForceSumOutputParams}

        For Each TempObj As OutputParameter() In MyArray
            ' One separator per group, written before the Nothing check, so separator blocks line
            ' up with the groups in MyArray even when a group is missing.
            FileNum.WriteLine("====================")
            If Not TempObj Is Nothing Then
                ' Starts at index 0, unlike the list loaders, and skips empty slots by the Nothing
                ' check below.
                For Temp = 0 To TempObj.Length - 1
                    OneParam = TempObj(Temp)
                    If Not OneParam Is Nothing Then
                        ' One tab-separated line per parameter: control name, description, then
                        ' VRText.
                        FileNum.WriteLine(OneParam.OutputCtrlName & vbTab & _
                        OneParam.Description & vbTab & OneParam.VRText)
                    End If
                Next Temp
            End If
        Next

        ' Closing flushes the buffered text to disk; without it the file can be left empty or cut
        ' short.
        FileNum.Close()
    End Sub
    'Slurry output
    Friend Sub ChangeSlurryOutputParameters(ByVal LocalOutputParams() As OutputParameter)
        ' Rewrites the labels of seven fixed slots (7, 36, 37, 44, 45, 46 and 47) of the array
        ' passed in, choosing the water (Iw) wording for the simple slurry type and the fluid (If)
        ' wording otherwise.
        Dim Temp As OutputParameter

        'Iw Simple - If Proper
        Temp = LocalOutputParams(7)

        ' Each block tests SystemData.SlurryType again; only slurrytypeSimple picks the Iw
        ' wording, and every other slurry type takes the If branch.
        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            Temp.OutputCtrlName = "Iw"
            Temp.SetHeaderText("Iw")
            Temp.Description = "Head loss of clear water only per length of pipe - does not include the added head gradient due to slurry"
        Else
            Temp.OutputCtrlName = "If"
            Temp.SetHeaderText("If")
            Temp.Description = "Head loss of clear fluid only per length of pipe - does not include the added head gradient due to slurry"
        End If

        ' Clearing Temp only affects the local variable; it is then reused for the next slot.
        Temp = Nothing

        'Jd/Iw Simple - If Proper'
        Temp = LocalOutputParams(36)

        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            ' The control name uses a flat form without parentheses, while the header text keeps
            ' the grouping as (Im - Iw) / (Sm - Sw).
            Temp.OutputCtrlName = "Im - Iw / Sm - Sw"
            Temp.SetHeaderText("(Im - Iw) / (Sm - Sw)")
        Else
            Temp.OutputCtrlName = "Im - If / Sm - Sf"
            Temp.SetHeaderText("(Im - If) / (Sm - Sf)")
        End If

        Temp = Nothing

        'Jm-Jw/If Simple - If Proper'
        Temp = LocalOutputParams(37)

        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            Temp.OutputCtrlName = "Im - Iw"
            Temp.SetHeaderText("Im - Iw")
        Else
            Temp.OutputCtrlName = "Im - If"
            Temp.SetHeaderText("Im - If")
        End If

        Temp = Nothing


        'Vm Simple - If Proper
        Temp = LocalOutputParams(44)

        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            Temp.OutputCtrlName = "Velocity Standard (at Jm equals Iw)"
            Temp.Description = "Mean velocity of slurry based on entire pipe diameter when Jm = Iw with horizontal orientation"
        Else
            Temp.OutputCtrlName = "Velocity Standard (at Jm equals If)"
            Temp.Description = "Mean velocity of slurry based on entire pipe diameter when Jm = If with horizontal orientation"
        End If

        Temp = Nothing


        'Jm Simple - If Proper
        Temp = LocalOutputParams(45)

        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            Temp.OutputCtrlName = "Jm Standard (at Jm equals Iw)"
            Temp.Description = "Value of head loss of slurry mixture per length of pipe which equals Iw with horizontal orientation"
        Else
            Temp.OutputCtrlName = "Jm Standard (at Jm equals If)"
            Temp.Description = "Value of head loss of slurry mixture per length of pipe which equals If with horizontal orientation"
        End If

        Temp = Nothing

        'Volumetric Flow Simple - If Proper
        Temp = LocalOutputParams(46)

        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            Temp.OutputCtrlName = "Volumetric Flow Standard (at Jm equals Iw)"
            Temp.Description = "Volumetric flow rate of slurry when Jm = Iw with horizontal orientation"
        Else
            Temp.OutputCtrlName = "Volumetric Flow Standard (at Jm equals If)"
            Temp.Description = "Volumetric flow rate of slurry when Jm = If with horizontal orientation"
        End If

        Temp = Nothing

        'Mass Flowrate Simple - If Proper
        Temp = LocalOutputParams(47)

        If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            Temp.OutputCtrlName = "Mass Flow Standard (at Jm equals Iw)"
            Temp.Description = "Mass flow rate of slurry when Jm = Iw with horizontal orientation"
        Else
            Temp.OutputCtrlName = "Mass Flow Standard (at Jm equals If)"
            Temp.Description = "Mass flow rate of slurry when Jm = If with horizontal orientation"
        End If

        Temp = Nothing
        ' Runs once, after all seven slots hold their final wording.
        LanguageObj.UpdateLanguage(False, False)
    End Sub
    ''' <summary>
    ''' Walks each output group listed below against its matching display order and used-parameter
    ''' count in OutputData, so any shown parameter whose saved display units are invalid falls back
    ''' to the preferred units for its unit type.
    ''' </summary>
    Friend Sub CheckOutputUnits()

        With OutputData
            ' With OutputData lets each call pass the group's DisplayOrder array and its
            ' Num...Used count; these are passed ByRef, so the reset is written straight back into
            ' OutputData.
            CheckAndResetOutputUnits(PipeOutputParams, .DisplayOrderPipe, .NumPipeParamsUsed)
            CheckAndResetOutputUnits(JctOutputParams, .DisplayOrderJct, .NumJctParamsUsed)
            CheckAndResetOutputUnits(PipeTransOutputParams, .DisplayOrderPipeTrans, .NumPipeTransParamsUsed)
            CheckAndResetOutputUnits(JctTransOutputParams, .DisplayOrderJctTrans, .NumJctTransParamsUsed)

            'Component Summary Reports
            CheckAndResetOutputUnits(PumpSumOutputParams, .DisplayOrderPumpSum, .NumPumpSumParamsUsed)
            CheckAndResetOutputUnits(HexSumOutputParams, .DisplayOrderHexSum, .NumHexSumParamsUsed)
            CheckAndResetOutputUnits(ValveSumOutputParams, .DisplayOrderValveSum, .NumValveSumParamsUsed)
            CheckAndResetOutputUnits(TankSumOutputParams, .DisplayOrderTankSum, .NumTankSumParamsUsed)
            CheckAndResetOutputUnits(PumpTransSumOutputParams, .DisplayOrderPumpTrans, .NumPumpTransSumParamsUsed)
            CheckAndResetOutputUnits(HexTransSumOutputParams, .DisplayOrderHexTrans, .NumHexTransSumParamsUsed)
            CheckAndResetOutputUnits(ValveTransSumOutputParams, .DisplayOrderValveTrans, .NumValveTransSumParamsUsed)
            CheckAndResetOutputUnits(TankTransSumOutputParams, .DisplayOrderTankTrans, .NumTankTransSumParamsUsed)

            'Optimization
            CheckAndResetOutputUnits(PipeOptOutputParams, .DisplayOrderPipeOpt, .NumPipeOptParamsUsed)

            'Cost Report
            CheckAndResetOutputUnits(CostReportOutputParams, .DisplayOrderCostReport, .NumCostReportParamsUsed)

            'Pipe HT Report
            CheckAndResetOutputUnits(PipeHTOutputParams, .DisplayOrderPipeHT, .NumPipeHTParamsUsed)

            'Slurry Report
            CheckAndResetOutputUnits(SlurryOutputParams, .DisplayOrderSlurry, .NumSlurryParamsUsed)
            CheckAndResetOutputUnits(SlurryTransOutputParams, .DisplayOrderSlurryTrans, .NumSlurryTransParamsUsed)


        End With
    End Sub
    ''' <summary>
    ''' Checks only the first NumShown entries of OutputOrder, starting at 1; each entry's ParamID
    ''' picks the parameter from LocalOutputObj, and only the entry's OutputDisplayUnits may change.
    ''' </summary>
    Private Sub CheckAndResetOutputUnits(ByRef LocalOutputObj() As OutputParameter,
                                         ByRef OutputOrder() As OutputDisplayStruct,
                                         ByRef NumShown As Integer)

        Dim ParamID As Integer
        Dim i As Integer
        For i = 1 To NumShown
            ParamID = OutputOrder(i).ParamID
            ' A display entry whose ParamID points at an empty slot is left alone.
            If Not LocalOutputObj(ParamID) Is Nothing Then
                With LocalOutputObj(ParamID)
                    ' Units are checked only for parameters that use units and have a real unit
                    ' type; a UnitType of -1 skips the check. And evaluates both sides here.
                    If .UsesUnits And (.UnitType <> -1) Then 'such as a piecewise curve
                        ' Two reasons to reset: the saved unit no longer exists at all, or it
                        ' exists but does not belong to the parameter's unit family. For example,
                        ' a saved unit from another family fails IsUnitsInFamily and is replaced
                        ' by ParameterData.PreferredUnits for this UnitType.
                        If Not UnitsExist(OutputOrder(i).OutputDisplayUnits) Then 'Reset Units
                            OutputOrder(i).OutputDisplayUnits = ParameterData.PreferredUnits(.UnitType)
                        ElseIf Not IsUnitsInFamily(.UnitType, OutputOrder(i).OutputDisplayUnits) Then 'Reset Units
                            OutputOrder(i).OutputDisplayUnits = ParameterData.PreferredUnits(.UnitType)
                        End If
                    End If
                End With
            End If
        Next i
    End Sub
    'List of available output parameters
    Friend Sub LoadOutputParametersIntoList(ByRef List1 As AFTListBox, ByRef ObjType As objtypesEnum, _
    Optional ByRef AllParameters As Boolean = False, Optional ByRef ShowTextParameters As Boolean = False)
        ' In EXE_Mode a runtime error moves on to the next statement instead of stopping, so a bad
        ' slot does not abort filling the list.
        If EXE_Mode Then On Error Resume Next
        Dim TempOutputControlParams As OutputParameter()
        Dim i As Integer
        Dim NumOutputParams As Integer
        Dim IsTransientParams As Boolean

        ' Each supported object type copies a fixed count of parameters (174 pipe, 66 junction, 47
        ' pump, 25 valve, 22 heat exchanger, 16 tank) from index 1 into a temporary array;
        ' transient variants use the transient group and set IsTransientParams.
        Select Case ObjType
            Case objtypesEnum.objtypePipe
                NumOutputParams = 174
                ' ReDim to NumOutputParams gives indices 0 to NumOutputParams, so the 1-based copy
                ' fits and slot 0 stays empty.
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = PipeOutputParams(i)
                Next i
                IsTransientParams = False

            Case objtypesEnum.objtypePipeTransient
                NumOutputParams = 174
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = PipeTransOutputParams(i)
                Next i
                IsTransientParams = True

            Case objtypesEnum.objtypeJct
                NumOutputParams = 66
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = JctOutputParams(i)
                Next i
                IsTransientParams = False

            Case objtypesEnum.objtypeJctTransient
                NumOutputParams = 66
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = JctTransOutputParams(i)
                Next i
                IsTransientParams = True

            Case objtypesEnum.objtypePumpSummary
                NumOutputParams = 47
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = PumpSumOutputParams(i)
                Next i
                IsTransientParams = False

            Case objtypesEnum.objtypePumpTransient
                NumOutputParams = 47
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = PumpTransSumOutputParams(i)
                Next i
                IsTransientParams = True

            Case objtypesEnum.objtypeValveSummary
                NumOutputParams = 25
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = ValveSumOutputParams(i)
                Next i
                IsTransientParams = False

            Case objtypesEnum.objtypeValveTransient
                NumOutputParams = 25
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = ValveTransSumOutputParams(i)
                Next i
                IsTransientParams = True

            Case objtypesEnum.objtypeHexSummary
                NumOutputParams = 22
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = HexSumOutputParams(i)
                Next i
                IsTransientParams = False

            Case objtypesEnum.objtypeHexTransient
                NumOutputParams = 22
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = HexTransSumOutputParams(i)
                Next i
                IsTransientParams = True

            Case objtypesEnum.objtypeTankSummary
                NumOutputParams = 16
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = TankSumOutputParams(i)
                Next i
                IsTransientParams = False

            Case objtypesEnum.objtypeTankTransient
                NumOutputParams = 16
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = TankTransSumOutputParams(i)
                Next i
                IsTransientParams = True

            ' These object types set nothing, so NumOutputParams stays 0, the fill loop below does
            ' not run and the list ends up with no new items.
            Case objtypesEnum.objtypeCostReport

            Case objtypesEnum.objtypeSolarThermal

            Case objtypesEnum.objtypeSlurryOutput

            Case objtypesEnum.objtypeSlurryTransientOutput

            Case objtypesEnum.objtypeCapacityRegulator

            Case objtypesEnum.objtypePipeHTOutput

        End Select

        ' BindStart and BindEnd are called together here, before any item is added.
        List1.BindStart()
        List1.BindEnd()

        ' Four filters must all pass: DisplayStatus must not be negative; zero is shown only when
        ' AllParameters is True; transient groups need a nonzero ArchiveTransient; and text-only
        ' outputs need ShowTextParameters. For example, DisplayStatus 0 with AllParameters False
        ' is skipped.
        For i = 1 To NumOutputParams
            With TempOutputControlParams(i)
                If .DisplayStatus >= 0 Then
                    If AllParameters Or .DisplayStatus > 0 Then
                        If Not IsTransientParams Or .ArchiveTransient <> 0 Then
                            If ShowTextParameters Or Not .TextOnlyOutput Then
                                ' The item's value is i, its position in the copied group, not the
                                ' parameter's ID as in the combo box version.
                                List1.AFTListAdd(.OutputCtrlName, i)
                            End If
                        End If
                    End If
                End If
            End With
        Next
        ' Clears only the slots of the local array; the shared groups keep their entries.
        For i = 1 To NumOutputParams
            TempOutputControlParams(i) = Nothing
        Next i

    End Sub

    ''' <summary>
    ''' Same loading and filtering as the list box version, but for a combo box; some transient
    ''' groups are also filtered by ID, so each item carries the parameter's ID rather than its
    ''' position.
    ''' </summary>
    Friend Sub LoadOutputParametersIntoList(ByRef List1 As AFTComboBox, ByRef ObjType As objtypesEnum, _
Optional ByRef AllParameters As Boolean = False, Optional ByRef ShowTextParameters As Boolean = False)
        If EXE_Mode Then On Error Resume Next
        Dim TempOutputControlParams As OutputParameter()
        Dim i As Integer
        Dim NumOutputParams As Integer
        Dim IsTransientParams As Boolean

        Select Case ObjType
            Case objtypesEnum.objtypePipe
                NumOutputParams = 174
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = PipeOutputParams(i)
                Next i
                IsTransientParams = False

            Case objtypesEnum.objtypePipeTransient
                ' Variables declared inside a Case block belong to that block, which lets several
                ' cases each declare their own ParamID and NumArray.
                Dim ParamID As Integer
                Dim NumArray As Integer
                NumOutputParams = 174
                ReDim TempOutputControlParams(NumOutputParams)
                NumArray = 0
                ' Copies every pipe transient parameter except IDs 56, 57 and 58, packing the kept
                ' ones from slot 1. If each of those IDs appears once, NumArray ends at 171 and
                ' slots 172 to 174 stay Nothing.
                For i = 1 To NumOutputParams
                    ParamID = PipeTransOutputParams(i).ID
                    Select Case ParamID
                        Case 56, 57, 58
                            'Don't want these 
                        Case Else
                            NumArray = NumArray + 1
                            TempOutputControlParams(NumArray) = PipeTransOutputParams(i)
                    End Select
                Next i
                ' The count is cut to the number actually kept, so the fill loop never reaches the
                ' empty slots at the end.
                NumOutputParams = NumArray
                IsTransientParams = True

            Case objtypesEnum.objtypeJct
                NumOutputParams = 66

                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = JctOutputParams(i)
                Next i
                IsTransientParams = False

            Case objtypesEnum.objtypeJctTransient
                NumOutputParams = 66
                ReDim TempOutputControlParams(NumOutputParams)

                Dim ParamID As Integer
                Dim NumArray As Integer
                NumArray = 0
                ' The same compaction for junction transients, leaving out IDs 31, 32 and 33.
                For i = 1 To NumOutputParams
                    ParamID = JctTransOutputParams(i).ID
                    Select Case ParamID
                        Case 31, 32, 33
                            'Don't want these 
                        Case Else
                            NumArray = NumArray + 1
                            TempOutputControlParams(NumArray) = JctTransOutputParams(i)
                    End Select
                Next i
                NumOutputParams = NumArray

                IsTransientParams = True

            Case objtypesEnum.objtypePumpSummary
                NumOutputParams = 47
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = PumpSumOutputParams(i)
                Next i
                IsTransientParams = False

            Case objtypesEnum.objtypePumpTransient
                NumOutputParams = 47
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = PumpTransSumOutputParams(i)
                Next i
                IsTransientParams = True

            Case objtypesEnum.objtypeValveSummary
                NumOutputParams = 25
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = ValveSumOutputParams(i)
                Next i
                IsTransientParams = False

            Case objtypesEnum.objtypeValveTransient
                NumOutputParams = 25
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = ValveTransSumOutputParams(i)
                Next i
                IsTransientParams = True

            Case objtypesEnum.objtypeHexSummary
                NumOutputParams = 22
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = HexSumOutputParams(i)
                Next i
                IsTransientParams = False

            Case objtypesEnum.objtypeHexTransient
                NumOutputParams = 22
                ReDim TempOutputControlParams(NumOutputParams)
                Dim ParamID As Integer
                Dim NumArray As Integer
                NumArray = 0
                ' Heat exchanger transient IDs 5, 6, 7, 10, 14, 15 and 17 are kept only when
                ' IsHeatTransferModeled returns True; all others are always kept. If each listed
                ' ID appears once and heat transfer is not modeled, 22 - 7 = 15 remain.
                For i = 1 To NumOutputParams
                    ParamID = HexTransSumOutputParams(i).ID
                    Select Case ParamID
                        Case 5, 6, 7, 10, 14, 15, 17
                            ' IsHeatTransferModeled is called once per matching slot inside the
                            ' loop, not once before it.
                            If IsHeatTransferModeled() Then
                                NumArray = NumArray + 1
                                TempOutputControlParams(NumArray) = HexTransSumOutputParams(i)
                            End If
                        Case Else
                            NumArray = NumArray + 1
                            TempOutputControlParams(NumArray) = HexTransSumOutputParams(i)
                    End Select
                Next i
                NumOutputParams = NumArray

                IsTransientParams = True

            Case objtypesEnum.objtypeTankSummary
                NumOutputParams = 16
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = TankSumOutputParams(i)
                Next i
                IsTransientParams = False

            Case objtypesEnum.objtypeTankTransient
                NumOutputParams = 16
                ReDim TempOutputControlParams(NumOutputParams)
                For i = 1 To NumOutputParams
                    TempOutputControlParams(i) = TankTransSumOutputParams(i)
                Next i
                IsTransientParams = True

            Case objtypesEnum.objtypeCostReport

            Case objtypesEnum.objtypeSolarThermal

            Case objtypesEnum.objtypeSlurryOutput

            Case objtypesEnum.objtypeSlurryTransientOutput

            Case objtypesEnum.objtypeCapacityRegulator

            Case objtypesEnum.objtypePipeHTOutput

        End Select
        List1.BindStart()
        List1.BindEnd()

        ' The same four display filters as the list box version.
        For i = 1 To NumOutputParams
            With TempOutputControlParams(i)
                If .DisplayStatus >= 0 Then
                    If AllParameters Or .DisplayStatus > 0 Then
                        If Not IsTransientParams Or .ArchiveTransient <> 0 Then
                            If ShowTextParameters Or Not .TextOnlyOutput Then
                                ' Using .ID keeps each item linked to its parameter even after the
                                ' compaction above has shifted positions.
                                List1.AFTListAdd(.OutputCtrlName, .ID)
                            End If
                        End If
                    End If
                End If
            End With
        Next
        For i = 1 To NumOutputParams
            TempOutputControlParams(i) = Nothing
        Next i

    End Sub
    'Export to Excel
    Friend Sub ExportGrid(ByRef FileNum As Integer, ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
        ByVal Separator As String, ByVal Quote As String)

        ' Writes every row, including row 0, as one delimited line: each column but the last is
        ' followed by Separator, and the last column ends the line.
        Dim Row, Col As Integer
        Dim AGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Dim CellValueTemp As String
        AGrid = Grid1
        With AGrid
            For Row = 0 To .Rows - 1
                For Col = 0 To .Cols - 2
                    ' Commas are removed only from the copy used to decide quoting; a cell like
                    ' 1,234.5 is tested as 1234.5 and written that way if IsText does not report
                    ' it as text.
                    CellValueTemp = Grid1.TextMatrix(Row, Col).Replace(",", "")
                    If Not IsText(CellValueTemp) Then
                        Print(FileNum, CellValueTemp & Separator)
                    Else
                        ' Cells IsText reports as text are written from the original TextMatrix
                        ' value, commas included, passed through Non_vbCrLf_String and wrapped in
                        ' Quote.
                        Print(FileNum, Quote & Non_vbCrLf_String(.TextMatrix(Row, Col)) & Quote & Separator)
                    End If
                Next Col
                ' The last column is handled on its own so it can use PrintLine, which ends the
                ' row instead of adding a trailing Separator.
                CellValueTemp = Grid1.TextMatrix(Row, .Cols - 1).Replace(",", "")
                If Not IsText(CellValueTemp) Then
                    PrintLine(FileNum, CellValueTemp)
                Else
                    PrintLine(FileNum, Quote & Non_vbCrLf_String(.TextMatrix(Row, .Cols - 1)) & Quote)
                End If
            Next Row
        End With
    End Sub
    ''' <summary>
    ''' Writes the tree depth first, starting from each top-level node, with one quoted line per
    ''' node.
    ''' </summary>
    Friend Sub ExportTree(ByVal FileNum As Integer, ByVal Tree As DevExpress.XtraTreeList.TreeList, _
ByVal Quote As String)
        Dim Node As DevExpress.XtraTreeList.Nodes.TreeListNode
        For Each Node In Tree.Nodes
            ExportNode(FileNum, Node, Quote)
        Next
    End Sub
    ''' <summary>
    ''' Writes this node's column 0 display text, then recurses into its children, so a parent
    ''' always comes before its descendants. No indentation is added, so the depth of a node does
    ''' not appear in the output.
    ''' </summary>
    Friend Sub ExportNode(ByVal FileNum As Integer, ByVal Node As DevExpress.XtraTreeList.Nodes.TreeListNode, _
ByVal Quote As String)
        PrintLine(FileNum, Quote & Node.GetDisplayText(0) & Quote)
        Dim NodeChild As DevExpress.XtraTreeList.Nodes.TreeListNode
        For Each NodeChild In Node.Nodes
            ExportNode(FileNum, NodeChild, Quote)
        Next
    End Sub
    ''' <summary>
    ''' Writes each non-empty list item on its own line, wrapped in Quote; empty or Nothing items
    ''' produce no line at all.
    ''' </summary>
    Private Sub ExportList(ByRef FileNum As Integer, ByRef List1 As ListBox, ByVal Separator As String, ByVal Quote As String)
        Dim ACount As Integer

        With List1
            For ACount = 0 To (.Items.Count - 1)
                ' List items are objects; with Option Strict Off they are converted to strings
                ' implicitly both for the empty check and for the concatenation.
                If Not String.IsNullOrEmpty(List1.Items(ACount)) Then PrintLine(FileNum, (Quote & List1.Items(ACount) & Quote))
            Next
        End With
    End Sub


End Module
