Option Strict Off
Option Explicit On

Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid


Partial Module SolveMod


#Region "Output Cost Report"

    ''' <summary>
    ''' Fills the cost report grid with one row per pipe, fitting loss and junction across the
    ''' loaded scenarios, coloured by scenario and split into subtotal groups by tag.
    ''' </summary>
    Private Sub DispCostReportMultiScenario()

        Dim ReportType As Boolean
        Dim ShowOptValue As Boolean
        Dim NotShowZero As Boolean
        Dim GroupPipeCosts As Boolean
        Dim ShowSubTotalsOnly As Boolean
        Dim UnitStyle As unitstyleEnum
        Dim NumDecs As Integer
        Dim NumFormat As String
        Dim SpaceIndent As String

        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        Dim ScenIndex As Integer
        Dim TransFileIndex As Integer
        Dim OutObjIndex As Integer
        Dim ObjType As ComponentData.objtypesEnum

        Dim ObjIsCurrentScenario As Boolean

        Dim T1 As String = Nothing
        Dim T2 As String = Nothing
        Dim subSub2 As String = Nothing
        Dim C4 As Single
        Dim C5 As Single
        Dim C6 As Single
        Dim ScenAColor As Color
        Dim TextBreak As Integer
        Dim Units As String
        Dim Ct As Integer
        Dim SumCt As Integer
        Dim RowNum As Integer
        Dim RowCount As Integer
        Dim NumCostCols As Integer
        Dim NumFixedCols As Integer
        Dim NumRows As Integer
        Dim ObjTypes() As Integer
        Dim ObjIndices() As Integer
        Dim SubTotalIndicator() As Integer
        Dim CostCategory() As GlobalDeclarations.optobjCostTypeEnum
        Dim CostNames() As String
        Dim ColText() As String
        Dim ColNum() As Integer
        Dim SubTotalCost As Single
        Dim SubTotalRow As Integer


        ' INPUTS
        With OutputData
            ReportType = .ShowOptOnly <> 0
            ShowOptValue = .HighlightOpt <> 0
            NotShowZero = .DontShowZeroCost <> 0
            GroupPipeCosts = .GroupPipeCosts <> 0
            ShowSubTotalsOnly = .ShowSubTotalsOnly <> 0
            UnitStyle = .UnitStyle
            NumDecs = .ItemsNumDecimal
            NumFormat = CommonStrings.BuildFormatString(NumDecs)
        End With

        ' Five spaces indent every row label.
        SpaceIndent = "".PadLeft(5)

        ' FIND MAX POSSIBLE NUMBER OF ROWS FOR TABLE
        NumRows = (2 * MSPipeOutput.NumItems) + MSJctOutput.NumItems

        ' The array bound allows two rows per pipe (pipe plus fitting losses) and one per
        ' junction, e.g. 3 pipes and 2 junctions give 8.
        If NumRows = 0 Then
            'no cost report
            With FORMOutput.GRD_CostReport
                ' An empty report keeps one header row so the grid stays valid.
                .Clear()
                .Rows = 1
                .Col = 1
            End With
            Exit Sub
        End If

        ' INITIALIZE DATA STRUCTURES FOR OBJECT ROW INFO
        ReDim ObjTypes(0 To NumRows)
        ' Row arrays are used from index 1; index 0 stays unused.
        ReDim ObjIndices(0 To NumRows)
        ReDim SubTotalIndicator(0 To NumRows)

        RowCount = 0
        ' Group numbers start at 1 and step up whenever an item's ObjTag differs from the row
        ' before it, so only adjacent items with equal tags share a group.
        SubTotalRow = 1

        ' Without a cost or sizing level there are no costs to show, so the grid is left with its
        ' header row only.
        If CostOrSizingLevel() = GlobalDeclarations.optlevelEnum.optlevelNone Then

            'no cost report
            With FORMOutput.GRD_CostReport
                .Clear()
                .Rows = 1
                .Col = 1
            End With
            Exit Sub

        End If

        ' DETERMINE INFO NEEDED FOR CREATING ROW FOR EACH OBJECT ON REPORT
        ' ----------------------------------------------------------------

        ' FILL IN NEEDED INFO FOR EACH PIPE ON REPORT
        For Ct = 1 To MSPipeOutput.NumItems

            ' UPDATE ROW COUNTER AND INFO 

            RowCount = RowCount + 1
            ObjTypes(RowCount) = ComponentData.objtypesEnum.objtypePipe
            ObjIndices(RowCount) = Ct

            ' DETERMINE SUBTOTAL ROW INDICATOR
            If Ct > 1 Then
                ' With grouped costs the previous row may be a fitting row, but it carries its
                ' pipe's index, so the tag is still compared with the previous pipe's tag.
                If (MSPipeOutput.ObjTag(ObjIndices(RowCount)) <> MSPipeOutput.ObjTag(ObjIndices(RowCount - 1))) Then
                    SubTotalRow = SubTotalRow + 1
                End If
            End If
            SubTotalIndicator(RowCount) = SubTotalRow

            ' CREATE ADDITIONAL LINE FOR PIPE FITTINGS IF EXIST
            If GroupPipeCosts Then
                ' When costs are grouped, a fitting row goes directly after its pipe and takes the
                ' pipe's group number.
                PipeIndex = MSPipeOutput.CurrentScenarioObjIndex(Ct)
                If Pipe_Mod.AddnlLossExist(PipeIndex) Then
                    RowCount = RowCount + 1
                    ObjTypes(RowCount) = ComponentData.objtypesEnum.objtypeFitting
                    ObjIndices(RowCount) = Ct
                    SubTotalIndicator(RowCount) = SubTotalRow
                End If
            End If

        Next Ct

        ' FILL IN NEEDED INFO FOR EACH JUNCTION ON REPORT
        For Ct = 1 To MSJctOutput.NumItems
            RowCount = RowCount + 1
            ObjTypes(RowCount) = ComponentData.objtypesEnum.objtypeJct
            ObjIndices(RowCount) = Ct

            ' DETERMINE SUBTOTAL ROW INDICATOR
            If Ct > 1 Then
                If (MSJctOutput.ObjTag(ObjIndices(RowCount)) <> MSJctOutput.ObjTag(ObjIndices(RowCount - 1))) Then
                    SubTotalRow = SubTotalRow + 1
                End If
            Else
                ' The first junction always opens a new group, so junctions never share a subtotal
                ' section with pipe rows.
                SubTotalRow = SubTotalRow + 1
            End If
            SubTotalIndicator(RowCount) = SubTotalRow

        Next Ct


        ' IF PIPE FITTINGS ARE NOT GROUPED WITH THE PIPE LINE, ADD THEM HERE
        If Not GroupPipeCosts Then
            For Ct = 1 To MSPipeOutput.NumItems
                ' Without grouping, the first NumItems report rows are the pipes in order with no
                ' fitting rows between them, so ObjIndices(Ct) equals Ct here.
                PipeIndex = MSPipeOutput.CurrentScenarioObjIndex(ObjIndices(Ct))
                If Pipe_Mod.AddnlLossExist(PipeIndex) Then
                    RowCount = RowCount + 1
                    ObjTypes(RowCount) = ComponentData.objtypesEnum.objtypeFitting
                    ObjIndices(RowCount) = Ct
                    If Ct > 1 Then
                        ' The tag is compared with the previous fitting row, which belongs to the
                        ' last pipe before this one that also had losses.
                        If (MSPipeOutput.ObjTag(ObjIndices(RowCount)) <> MSPipeOutput.ObjTag(ObjIndices(RowCount - 1))) Then
                            SubTotalRow = SubTotalRow + 1
                        End If
                    Else
                        SubTotalRow = SubTotalRow + 1
                    End If
                    SubTotalIndicator(RowCount) = SubTotalRow
                End If
            Next Ct
        End If

        If RowCount = 0 Then
            'no cost report
            With FORMOutput.GRD_CostReport
                .Clear()
                .Rows = 1
                .Col = 1
            End With
            Exit Sub
        End If

        ' INITIALIZE DATA STRUCTURES ASSOCIATED WITH NUMBER OF COLUMNS TO ADD TO TABLE
        NumCostCols = ComponentData.OutputData.NumCostReportParamsUsed
        ReDim ColNum(0 To NumCostCols)
        ReDim CostCategory(0 To NumCostCols)
        ReDim ColText(0 To NumCostCols)
        ReDim CostNames(0 To NumCostCols)
        Units = Optimization_Mod.CostSettings.UserCostUnits

        ' Stored units that are not recognised are reset before use, so every cost column is
        ' converted to the refreshed units.
        If Not CommonStrings.UnitsExist(Units) Then
            Optimization_Mod.SetUserCostReportUnits()
            Units = Optimization_Mod.CostSettings.UserCostUnits
        End If

        For Ct = 1 To NumCostCols
            ' Each display-order entry records the grid column it is written to, which is its
            ' position Ct.
            ColNum(Ct) = ComponentData.OutputData.DisplayOrderCostReport(Ct).ParamID
            ' Every cost column is converted into the same user currency.
            CostNames(Ct) = Units
            ComponentData.OutputData.DisplayOrderCostReport(Ct).GridColumn = Ct
            ' Only the cost parameter IDs map to a category; type, name and subtotal columns get 0
            ' and work from other columns' categories.
            Select Case ColNum(Ct)
                Case 10
                    CostCategory(Ct) = optobjCostTypeEnum.optobjCostTypeMaterial
                Case 11
                    CostCategory(Ct) = optobjCostTypeEnum.optobjCostTypeInstallation
                Case 13
                    CostCategory(Ct) = optobjCostTypeEnum.optobjCostTypeMaintenance
                Case 15
                    CostCategory(Ct) = optobjCostTypeEnum.optobjCostTypeOperation
                Case 20
                    CostCategory(Ct) = optobjCostTypeEnum.optobjCostTypeFlowVolume
                Case 21
                    CostCategory(Ct) = optobjCostTypeEnum.optobjCostTypeInnerSurface
                Case 22
                    CostCategory(Ct) = optobjCostTypeEnum.optobjCostTypePipeWeight
                Case 23
                    CostCategory(Ct) = optobjCostTypeEnum.optobjCostTypePipeFluidWeight
                Case Else
                    CostCategory(Ct) = 0
            End Select
        Next Ct

        ' ADD INFO TO GRID
        ' ----------------
        With FORMOutput.GRD_CostReport

            .Visible = False
            .Clear()
            .Rows = 1
            ' AddItem puts the first tab segment in column 0 and ColText(Ct) in column Ct, while
            ' headers use Ct + NumFixedCols - 1; both agree only while NumFixedCols is 1.
            NumFixedCols = 1
            .FixedCols = NumFixedCols
            ' One fixed label column plus one column per report parameter, e.g. 6 parameters give
            ' 7 columns.
            .Cols = NumCostCols + NumFixedCols

            ' Reset to 0 so the first row added to the grid never matches its group number (always
            ' 1 or more) and always gets a separator line.
            SubTotalRow = 0

            ' INITIALIZE GRID - SET NAME AND HEIGHT AND BORDER
            .InitAFTGrid(FORMOutput.Name, True)

            ' DETERMINE ROW INFO
            '-------------------

            For RowNum = 1 To RowCount

                ' PUT OBJECT NAMES INTO ROW TEXT
                If (ObjTypes(RowNum) = ComponentData.objtypesEnum.objtypePipe) Or (ObjTypes(RowNum) = ComponentData.objtypesEnum.objtypeFitting) Then
                    If ObjTypes(RowNum) = ComponentData.objtypesEnum.objtypePipe Then
                        ' Pipe and fitting labels start with "P", junction labels with "J",
                        ' followed by the item's display text.
                        T1 = SpaceIndent & "P" & MSPipeOutput.DispText(ObjIndices(RowNum))
                    ElseIf ObjTypes(RowNum) = ComponentData.objtypesEnum.objtypeFitting Then
                        T1 = SpaceIndent & "P" & MSPipeOutput.DispText(ObjIndices(RowNum)) & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Losses") & ")"
                        ' For a fitting the loss label is placed after the first word of the
                        ' display text, keeping the trailing space; text with no space gets it
                        ' appended at the end.
                        TextBreak = MSPipeOutput.DispText(ObjIndices(RowNum)).IndexOf(" ")
                        If TextBreak >= 0 Then
                            ' With display text "12 x", this gives "     P12 " followed by the
                            ' loss label in brackets and RightX of the text.
                            T1 = SpaceIndent & "P" & MSPipeOutput.DispText(ObjIndices(RowNum)).Substring(0, TextBreak + 1)
                            T1 = T1 & "(" & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Losses") & ") "
                            T1 = T1 & CommonStrings.RightX(MSPipeOutput.DispText(ObjIndices(RowNum)), TextBreak + 1)
                        Else
                            T1 = SpaceIndent & "P" & MSPipeOutput.DispText(ObjIndices(RowNum)) & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Losses") & ")"
                        End If
                    End If

                    ' GET CORRECT NUMBER INFO FOR PIPE OBJECT ROW

                    ' INITIALIZE SUM OF THE OBJECT'S COSTS
                    SubTotalCost = 0

                    ' Fitting rows read costs from the same pipe entry and OutObjIndex as their
                    ' pipe; this row type is what tells GetObjCostValue which part to return.
                    ObjType = ObjTypes(RowNum)

                    ' GET INDEX OF PIPE IN CURRENT SCENARIO
                    PipeIndex = MSPipeOutput.CurrentScenarioObjIndex(ObjIndices(RowNum))

                    ' GET OBJECT'S SCENARIO AND CORRECT OBJECT MSOUTPUT INDEX
                    ScenIndex = MSPipeOutput.MSOutScenIndex(ObjIndices(RowNum))

                    ' GET CORRECT MSOUTPUT OBJECT INDEX
                    TransFileIndex = MSOutputTransFileIndex(ScenIndex)

                    ' GET CORRECT OBJECT INDEX INTO SELECTED SCENARIO'S MSOutput OBJECT ARRAYS
                    OutObjIndex = MSPipeOutput(ObjIndices(RowNum))

                    ' DETERMINE IF CURRENT PIPE SCENARIO IS CURRENT FATHOM SCENARIO
                    If MSPipeOutput.ScenIndex(ObjIndices(RowNum)) = ComponentData.ScenarioMgr.CurrentNumber Then
                        ObjIsCurrentScenario = True
                    Else
                        ObjIsCurrentScenario = False
                    End If

                    ' LOOP THROUGH RELEVANT COST PARAM COLUMN OPTIONS AND GET OBJECT'S CORRECT COST VALUES TO REPORT FOR EACH COLUMN

                    For Ct = 1 To NumCostCols

                        Select Case ColNum(Ct)

                            ' C4 holds the amount this column adds to the row sum; text columns
                            ' set it to 0.
                            Case 1
                                ' TYPE SELECTED 
                                C4 = 0

                                ' EITHER PIPE OR FITTING TYPE IS ALLOWED
                                If ObjTypes(RowNum) = ComponentData.objtypesEnum.objtypePipe Then
                                    ColText(Ct) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe")
                                ElseIf ObjTypes(RowNum) = ComponentData.objtypesEnum.objtypeFitting Then
                                    ColText(Ct) = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Fitting")
                                End If

                            Case 2
                                ' NAME SELECTED 
                                C4 = 0

                                If ObjIsCurrentScenario Then
                                    ColText(Ct) = PipeObj(PipeIndex).Name
                                Else
                                    ColText(Ct) = Common_Mod.GetSpecialOutputTextNA()
                                End If

                            Case 3 ' DESCRIPTION -- NOT AVAILABLE FOR THIS OBJECT

                            Case 4 ' UNITS -- NOT AVAILABLE FOR THIS OBJECT

                            Case 5 ' TOTAL LENGTH -- NOT AVAILABLE FOR THIS OBJECT

                            Case 6 ' PIPE WT (VOLUME) -- NOT AVAILABLE FOR THIS OBJECT

                            Case 7 ' FLUID TYPE NAME -- NOT AVAILABLE FOR THIS OBJECT

                            Case 8 ' PIPE GROUP NAME -- NOT AVAILABLE FOR THIS OBJECT

                            Case 9 ' GROUP TOTAL LENGTH -- NOT AVAILABLE FOR THIS OBJECT

                            Case 10, 11, 13 ' SIMPLE PIPE COSTS
                                ' JUST GET COSTS 
                                C4 = GetObjCostValue(TransFileIndex, ComponentData.objtypesEnum.objtypePipe, OutObjIndex, CostCategory(Ct), ObjType)
                                ' Costs are held in US dollars and multiplied by the currency
                                ' factor; with a factor of 0.9, a cost of 200 shows as 180.
                                C6 = Units_Mod.Convert_From_USDollars(CostNames(Ct)) * C4 'convert from $ to selected units
                                ColText(Ct) = CommonStrings.FormatCostValue(C6, UnitStyle, -1, NumFormat)

                            ' The subtotal only sums categories whose own columns are displayed;
                            ' material 100 and installation 50 give 150, but with the installation
                            ' column hidden it gives 100.
                            Case 12 'TOTAL NONRECURRING COSTS
                                C5 = 0
                                For SumCt = 1 To NumCostCols
                                    Select Case ColNum(SumCt)
                                        Case 10, 11
                                            ' JUST GET COSTS 
                                            C4 = GetObjCostValue(TransFileIndex, ComponentData.objtypesEnum.objtypePipe, OutObjIndex, CostCategory(SumCt), ObjType)
                                        Case Else
                                            C4 = 0

                                    End Select
                                    C5 = C5 + C4
                                Next SumCt
                                C6 = Units_Mod.Convert_From_USDollars(CostNames(Ct)) * C5 'convert from $ to selected units
                                ColText(Ct) = CommonStrings.FormatCostValue(C6, UnitStyle, -1, NumFormat)

                                C4 = C5

                            Case 14 ' NOT AVAILABLE FOR THIS OBJECT

                            ' Pipes carry no operation cost, so the column shows a formatted zero
                            ' and adds nothing to the row sum.
                            Case 15 ' OPERATION COSTS -- NONE FOR PIPES
                                C4 = 0
                                C6 = 0
                                ColText(Ct) = CommonStrings.FormatCostValue(C6, UnitStyle, -1, NumFormat)

                            Case 16 'TOTAL RECURRING COSTS
                                C5 = 0
                                For SumCt = 1 To NumCostCols
                                    Select Case ColNum(SumCt)
                                        Case 13
                                            ' JUST GET COSTS 
                                            C4 = GetObjCostValue(TransFileIndex, ComponentData.objtypesEnum.objtypePipe, OutObjIndex, CostCategory(SumCt), ObjType)
                                        Case Else
                                            C4 = 0

                                    End Select
                                    C5 = C5 + C4
                                Next SumCt
                                C6 = Units_Mod.Convert_From_USDollars(CostNames(Ct)) * C5 'convert from $ to selected units
                                ColText(Ct) = CommonStrings.FormatCostValue(C6, UnitStyle, -1, NumFormat)

                                C4 = C5

                            Case 17 'TOTAL COSTS
                                C5 = 0
                                For SumCt = 1 To NumCostCols
                                    Select Case ColNum(SumCt)
                                        Case 10, 11, 13
                                            ' JUST GET COSTS 
                                            C4 = GetObjCostValue(TransFileIndex, ComponentData.objtypesEnum.objtypePipe, OutObjIndex, CostCategory(SumCt), ObjType)
                                        Case Else
                                            C4 = 0

                                    End Select
                                    C5 = C5 + C4
                                Next SumCt
                                C6 = Units_Mod.Convert_From_USDollars(CostNames(Ct)) * C5 'convert from $ to selected units
                                ColText(Ct) = CommonStrings.FormatCostValue(C6, UnitStyle, -1, NumFormat)

                                C4 = C5

                            Case 18, 19 ' NOT AVAILABLE FOR THIS OBJECT

                            Case 20, 21, 22, 23 ' PIPE OTHER COSTS
                                ' JUST GET COSTS 
                                C4 = GetObjCostValue(TransFileIndex, ComponentData.objtypesEnum.objtypePipe, OutObjIndex, CostCategory(Ct), ObjType)
                                ' Engineering quantities (flow volume, surface, weights) go
                                ' through ConvertEngCostValue with their category rather than the
                                ' currency factor.
                                C6 = Optimization_Mod.ConvertEngCostValue(CostCategory(Ct), C4, CostNames(Ct))
                                ColText(Ct) = CommonStrings.FormatCostValue(C6, UnitStyle, -1, NumFormat)

                        End Select

                        T1 = T1 & vbTab & ColText(Ct)
                        ' SubTotalCost is only tested for being above zero; subtotal columns add
                        ' their sum to it again, which does not change that test for non-negative
                        ' costs.
                        SubTotalCost = SubTotalCost + C4
                    Next Ct

                Else ' JUNCTION INFO

                    ' PUT JUNCTION NAMES INTO ROW TEXT
                    T1 = SpaceIndent & "J" & MSJctOutput.DispText(ObjIndices(RowNum))

                    ' GET CORRECT NUMBER INFO FOR JUNCTION OBJECT ROW

                    ' INITIALIZE SUM OF THE OBJECT'S COSTS
                    SubTotalCost = 0

                    ' GET INDEX OF JUNCTION IN CURRENT SCENARIO
                    JctIndex = MSJctOutput.CurrentScenarioObjIndex(ObjIndices(RowNum))

                    ' GET OBJECT'S SCENARIO AND CORRECT OBJECT MSOUTPUT INDEX
                    ScenIndex = MSJctOutput.MSOutScenIndex(ObjIndices(RowNum))

                    ' GET CORRECT MSOUTPUT OBJECT INDEX
                    TransFileIndex = MSOutputTransFileIndex(ScenIndex)
                    ' GET CORRECT OBJECT INDEX INTO SELECTED SCENARIO'S MSOutput OBJECT ARRAYS
                    OutObjIndex = MSJctOutput(ObjIndices(RowNum))

                    ' DETERMINE IF CURRENT JUNCTION SCENARIO IS CURRENT FATHOM SCENARIO
                    If MSJctOutput.ScenIndex(ObjIndices(RowNum)) = ComponentData.ScenarioMgr.CurrentNumber Then
                        ObjIsCurrentScenario = True
                    Else
                        ObjIsCurrentScenario = False
                    End If

                    ' LOOP THROUGH RELEVANT COST PARAM COLUMN OPTIONS AND GET OBJECT'S CORRECT COST VALUES TO REPORT FOR EACH COLUMN

                    For Ct = 1 To NumCostCols

                        Select Case ColNum(Ct)

                            Case 1
                                ' TYPE SELECTED 
                                C4 = 0

                                ' The junction type text is looked up through the language table
                                ' so it appears in the user's language.
                                If ObjIsCurrentScenario Then
                                    ColText(Ct) = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, ComponentData.JunctionTypeText(JctObj(JctIndex).JctType))
                                Else
                                    ColText(Ct) = Common_Mod.GetSpecialOutputTextNA()
                                End If

                            Case 2
                                ' NAME SELECTED 
                                C4 = 0

                                ' JctObj is indexed by the current scenario, so names are only
                                ' read for junctions in it.
                                If ObjIsCurrentScenario Then
                                    ColText(Ct) = JctObj(JctIndex).Name
                                Else
                                    ColText(Ct) = Common_Mod.GetSpecialOutputTextNA()
                                End If

                            Case 3 ' DESCRIPTION -- NOT AVAILABLE FOR THIS OBJECT

                            Case 4 ' UNITS -- NOT AVAILABLE FOR THIS OBJECT

                            Case 5 ' TOTAL LENGTH -- NOT AVAILABLE FOR THIS OBJECT

                            Case 6 ' PIPE WT (VOLUME) -- NOT AVAILABLE FOR THIS OBJECT

                            Case 7 ' FLUID TYPE NAME -- NOT AVAILABLE FOR THIS OBJECT

                            Case 8 ' PIPE GROUP NAME -- NOT AVAILABLE FOR THIS OBJECT

                            Case 9 ' GROUP TOTAL LENGTH -- NOT AVAILABLE FOR THIS OBJECT

                            Case 10, 11, 13, 15 ' SIMPLE JUNCTION COSTS
                                ' JUST GET COSTS 
                                C4 = GetObjCostValue(TransFileIndex, ComponentData.objtypesEnum.objtypeJct, OutObjIndex, CostCategory(Ct), ComponentData.objtypesEnum.objtypePipe)
                                C6 = Units_Mod.Convert_From_USDollars(CostNames(Ct)) * C4 'convert from $ to selected units
                                ColText(Ct) = CommonStrings.FormatCostValue(C6, UnitStyle, -1, NumFormat)


                            Case 12 'TOTAL NONRECURRING COSTS
                                C5 = 0
                                For SumCt = 1 To NumCostCols
                                    Select Case ColNum(SumCt)
                                        Case 10, 11
                                            ' JUST GET COSTS 
                                            C4 = GetObjCostValue(TransFileIndex, ComponentData.objtypesEnum.objtypeJct, OutObjIndex, CostCategory(SumCt), ComponentData.objtypesEnum.objtypePipe)
                                        Case Else
                                            C4 = 0

                                    End Select
                                    C5 = C5 + C4
                                Next SumCt
                                C6 = Units_Mod.Convert_From_USDollars(CostNames(Ct)) * C5 'convert from $ to selected units
                                ColText(Ct) = CommonStrings.FormatCostValue(C6, UnitStyle, -1, NumFormat)

                                C4 = C5

                            Case 14 ' NOT AVAILABLE FOR THIS OBJECT

                            Case 16 'TOTAL RECURRING COSTS
                                C5 = 0
                                For SumCt = 1 To NumCostCols
                                    Select Case ColNum(SumCt)
                                        ' Unlike pipes, junction recurring subtotals include
                                        ' operation costs (15) as well as maintenance (13).
                                        Case 13, 15
                                            ' JUST GET COSTS 
                                            C4 = GetObjCostValue(TransFileIndex, ComponentData.objtypesEnum.objtypeJct, OutObjIndex, CostCategory(SumCt), ComponentData.objtypesEnum.objtypePipe)
                                        Case Else
                                            C4 = 0

                                    End Select
                                    C5 = C5 + C4
                                Next SumCt
                                C6 = Units_Mod.Convert_From_USDollars(CostNames(Ct)) * C5 'convert from $ to selected units
                                ColText(Ct) = CommonStrings.FormatCostValue(C6, UnitStyle, -1, NumFormat)

                                C4 = C5

                            Case 17 'TOTAL COSTS
                                C5 = 0
                                For SumCt = 1 To NumCostCols
                                    Select Case ColNum(SumCt)
                                        ' Junction totals add operation costs (15), which the pipe
                                        ' total leaves out.
                                        Case 10, 11, 13, 15
                                            ' JUST GET COSTS 
                                            C4 = GetObjCostValue(TransFileIndex, ComponentData.objtypesEnum.objtypeJct, OutObjIndex, CostCategory(SumCt), ComponentData.objtypesEnum.objtypePipe)
                                        Case Else
                                            C4 = 0

                                    End Select
                                    C5 = C5 + C4
                                Next SumCt
                                C6 = Units_Mod.Convert_From_USDollars(CostNames(Ct)) * C5 'convert from $ to selected units
                                ColText(Ct) = CommonStrings.FormatCostValue(C6, UnitStyle, -1, NumFormat)

                                C4 = C5

                            Case 18, 19 ' NOT AVAILABLE FOR THIS OBJECT

                            ' Junctions carry no engineering quantities; the columns show a
                            ' formatted zero.
                            Case 20, 21, 22, 23 ' PIPE OTHER COSTS -- NONE FOR JUNCTIONS
                                C4 = 0
                                C6 = 0

                                ColText(Ct) = CommonStrings.FormatCostValue(C6, UnitStyle, -1, NumFormat)

                        End Select

                        T1 = T1 & vbTab & ColText(Ct)
                        SubTotalCost = SubTotalCost + C4
                    Next Ct

                End If

                'END OF ROW 
                '--------------------------------------------------------------------
                If Not ShowSubTotalsOnly Then
                    ' Rows are shown when their summed cost is above zero or when zero rows are
                    ' allowed; with zero hiding on, negative sums are hidden too, and
                    ' ShowSubTotalsOnly suppresses every item row.
                    If SubTotalCost > 0 Or NotShowZero = False Then

                        'FINISH ROW 
                        .AddItem(T1)

                        ' START TO INITIALIZE GRID FOR ADDING CELL-BASED DETAILS
                        .InitCellDataStructForRow(.Rows - 1)

                        ' FIGURE OUT SCENARIO COLOR TO USE
                        ScenAColor = MSOutputScenarioColor(ScenIndex)

                        ' COLOR ROW TEXT BASED ON SCENARIO COLOR -- DO ENTIRE ROW
                        Call CommonControls.SetGridCellColor(FORMOutput.GRD_CostReport, ScenAColor, .Rows - 1, 1, .Rows - 1, .Cols - 1)

                        ' IF NEW ROW STARTS NEW SUBTOTAL SECTION THEN ADD SEPARATION LINE
                        If SubTotalIndicator(RowNum) <> SubTotalRow Then
                            ' The row is marked as a subtotal with a simple outline bar in column
                            ' 0, and a top border is drawn across all columns.
                            .OutlineCol = 0
                            .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
                            .IsSubtotal(.Rows - 1) = True
                            ' The border is drawn over the selection set here, which moves the
                            ' grid's current cell; the selection is cleared after filling.
                            .Row = .Rows - 1
                            .RowSel = .Rows - 1
                            .Col = 0
                            .ColSel = .Cols - 1
                            .DrawTopBorder(.Rows - 1, 0, .Rows - 1, .Cols - 1, 1)
                        Else
                            .IsSubtotal(.Rows - 1) = False
                        End If
                        ' The current group becomes this row's group, so later rows of the same
                        ' group get no extra line.
                        SubTotalRow = SubTotalIndicator(RowNum)

                    End If
                End If

            Next RowNum

        End With

        With FORMOutput.GRD_CostReport

            'GET UNITS
            T1 = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Table Units") & ":" & vbCrLf & Units
            If UnitStyle <> unitstyleEnum.unitstyleUS Then
                T1 = T1 & " (" & Units_Mod.GetUnitStyleText(UnitStyle) & ")"
            End If
            ' The header cell above the label column holds the units caption, with the unit style
            ' added unless it is US.
            .TextMatrix(0, NumFixedCols - 1) = T1

            ' Label column alignment is set only when data rows exist below the header.
            If .Rows > 1 Then
                Call CommonControls.SetGridColAlignment(FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, CType(-1, C1.Win.C1FlexGrid.TextAlignEnum))
            End If
            Call CommonControls.SetGridColAlignment(FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, NumFixedCols - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

            ' ASSIGN COST COLUMN INFO AS NEEDED
            For Ct = 1 To NumCostCols
                Select Case ColNum(Ct)
                    Case 1
                        ' ASSIGN TYPE COLUMN INFO
                        .TextMatrix(0, Ct + NumFixedCols - 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Type")
                        Call CommonControls.SetGridColAlignment(FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, Ct + NumFixedCols - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    Case 2
                        ' ASSIGN NAME COLUMN INFO
                        .TextMatrix(0, Ct + NumFixedCols - 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Name")
                        Call CommonControls.SetGridColAlignment(FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, Ct + NumFixedCols - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    Case 3 ' DESCRIPTION

                    Case 4 ' UNITS

                    Case 5 ' TOTAL LENGTH

                    Case 6 ' PIPE WT

                    Case 7 ' FLUID TYPE

                    Case 8 ' PIPE GROUP

                    Case 9 ' PIPE GROUP TOTAL LENGTH

                    Case 10, 11, 13, 15, 20, 21, 22, 23

                        ' ASSIGN COST COLUMN INFO
                        If ComponentData.OutputData.WrapHeaders = 0 Then
                            ' With wrapping off, the header is the full translated category name
                            ' on one line.
                            T1 = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, Optimization_Mod.GetObjectiveCostTypeNameFromID(CostCategory(Ct), False))
                        Else
                            ' With wrapping on, the category name is split in two and only the
                            ' first part is translated; the second part, if any, goes on a second
                            ' line.
                            CommonStrings.SplitTextInTwo(Optimization_Mod.GetObjectiveCostTypeName(CostCategory(Ct), False), T2, subSub2)
                            T1 = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, T2)
                            If Not String.IsNullOrEmpty(subSub2) Then
                                'more than 1 line
                                T1 = T1 & vbCrLf & subSub2
                            Else
                                '1 line
                                T1 = T1
                            End If
                        End If

                        .TextMatrix(0, Ct + NumFixedCols - 1) = T1
                        ' Set alignment for column - otherwise defaults to right justified
                        Call CommonControls.SetGridColAlignment(FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, Ct + NumFixedCols - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                    Case 12  ' TOTAL NONRECURRING COSTS
                        If ComponentData.OutputData.WrapHeaders = 0 Then
                            T1 = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Non-Recurring") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Sub Total")
                        Else
                            T1 = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Non-Recurring") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Sub Total")
                        End If
                        .TextMatrix(0, Ct + NumFixedCols - 1) = T1
                        ' Set alignment for column - otherwise defaults to right justified
                        Call CommonControls.SetGridColAlignment(FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, Ct + NumFixedCols - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                    Case 14

                    Case 16 'TOTAL RECURRING COSTS
                        If ComponentData.OutputData.WrapHeaders = 0 Then
                            T1 = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Recurring") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Sub Total")
                        Else
                            T1 = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Recurring") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Sub Total")
                        End If
                        .TextMatrix(0, Ct + NumFixedCols - 1) = T1
                        ' Set alignment for column - otherwise defaults to right justified
                        Call CommonControls.SetGridColAlignment(FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, Ct + NumFixedCols - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                    Case 17 'TOTAL COSTS
                        If ComponentData.OutputData.WrapHeaders = 0 Then
                            T1 = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "TOTAL")
                        Else
                            T1 = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "TOTAL")
                        End If
                        .TextMatrix(0, Ct + NumFixedCols - 1) = T1
                        ' Set alignment for column - otherwise defaults to right justified
                        Call CommonControls.SetGridColAlignment(FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, Ct + NumFixedCols - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                    Case 18, 19

                    Case Else

                End Select
            Next Ct

            .AutoSizeCols()

            ' Clearing row and column removes the selection left by the separator drawing.
            .Row = -1 'deselect everything
            .Col = -1
            ' Scrolling returns to the first data row and first scrollable column.
            .TopRow = 1
            .LeftCol = 1
        End With

    End Sub

#End Region

End Module
