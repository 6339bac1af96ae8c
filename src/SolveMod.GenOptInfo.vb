' Fills analysis-tab list boxes with readable summaries of the current optimization or sizing
' setup and of the cost data behind it. DispGenOptInfo picks one branch: a use-access mode that
' shows the derivative method and design-variable count, or a sizing branch that adds objective,
' cost, rate and count lines once the level reaches 4. DispGenCostInfo leaves at once unless some
' cost or sizing level is active. It then shows a fixed energy cost, collects distinct cost
' libraries from unique pipes and then junctions, and lists each with its non-unit multipliers and
' scale-table flags. Option Compare Text makes every string equality here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Runtime.Serialization.Formatters.Binary


Partial Module SolveMod
    '======================================================
    '>>>>>>>>>>>>>>MODEL LOOP ARRAYS<<<<<<<<<<<<<<<<<<<<<<
    '======================================================
    '     also number of equations including junctions and solver legs where 1 eqn per leg, not loop
    'data array holding the solver leg object pointer and related data

    Friend Sub DispGenOptInfo(ByRef List1 As ListBox)
        'DISPLAYS GENERIC OPTIMIZATION INFO IN THE ANALYSIS TAB
        Dim AnyString As String
        Dim TempStr As String
        Dim i As Integer
        ' Windows Forms will not let Items be changed while DataSource is set, so the binding is
        ' cleared before any Add. This is done only when the box is an AFTListBox.
        If TypeOf List1 Is AFTListBox Then List1.DataSource = Nothing

        ' This branch wins over the sizing branch. When access is gscAccessUse, nothing about
        ' sizing level or cost is shown, even if APS or ANS is enabled.
        If FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
            With List1
                .Items.Add("")
                ' The derivative method is read from GSCData here, not from OptimizationData as in
                ' the sizing branch. Both the label and the value text go through GetLangString,
                ' so both are translated.
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Perturbation Derivative Method") & " = " &
                           LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, GetDerivativeMethodText(NearInteger(GSCData.DOTCtrlData(20).ParamVal, True), False)))
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Number of Design Variables") & " = " & ToSTR(GetNumDesignVariables))
            End With
        ElseIf APSEnabled Or ANSEnabled Then
            'This is the Level 2-5 sizing analysis (all sizing options)
            'This should be called after the options have been validated.
            'Note if there was an error, then these options are invalid for the run
            With List1
                .Items.Add("")
                ' The sizing type line is always added in this branch. Levels below 4 show nothing
                ' else.
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Sizing Type") & " = " & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, GetOptimizationLevelText(OptimizationData.OptimizeLevel)))
                If OptimizationData.OptimizeLevel >= 4 Then
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Sizing Method") & " = " & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, GetOptimizationMethodText(OptimizationData.Method, False)))
                    'add info about the objective function
                    AnyString = LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Objective") & " = "
                    ' A MinMaxFlag of 0 selects Minimize. Any other value, including negatives,
                    ' selects Maximize.
                    If OptimizationData.MinMaxFlag = 0 Then
                        AnyString = AnyString & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Minimize")
                    Else
                        AnyString = AnyString & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Maximize")
                    End If
                    ' This line is added before the objective line built in AnyString, so the list
                    ' shows the derivative method above the objective.
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Perturbation Derivative Method") & " = " &
                      LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, GetDerivativeMethodText(NearInteger(OptimizationData.DOTCtrlData(20).ParamVal, True), False)))
                    ' The category text is appended after Minimize or Maximize, giving one line
                    ' such as "Objective = Minimize" followed by the translated category name.
                    TempStr = GetObjectiveCategoryName(OptimizationData.ObjectiveCategory)
                    AnyString = AnyString & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, TempStr)
                    List1.Items.Add(AnyString)
                    ' Cost types are 1-based and indented ten spaces under the objective line. A
                    ' count of zero adds no lines.
                    For i = 1 To OptimizationData.NumObjectiveCostTypes
                        .Items.Add("".PadLeft(10) & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, GetObjectiveCostTypeName(OptimizationData.ObjectiveCostType(i), False)))
                    Next
                    ' System life is shown only when its units exist and the value is strictly
                    ' positive. A zero life is hidden.
                    If UnitsExist(CostSettings.SystemLifeUnits) And CostSettings.SystemLife > 0.0! Then
                        .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "System Life") & " = " & ToSTR(CostSettings.SystemLife) & " " & GetCustomDisplayUnit(UnitsEnum.unitsCost, CostSettings.SystemLifeUnits))
                    End If
                    ' The interest and inflation lines are skipped when their rates are zero or
                    ' negative. Each is followed by the RatePerPeriod text, which is not
                    ' translated.
                    If CostSettings.InterestRate > 0.0! Then .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Interest Rate") & " = " &
                         ToSTR(CostSettings.InterestRate) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "percent per") & " " & CostSettings.RatePerPeriod)
                    If CostSettings.InflationRate > 0.0! Then .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Inflation Rate") & " = " &
                         ToSTR(CostSettings.InflationRate) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "percent per") & " " & CostSettings.RatePerPeriod)
                    ' The pipe-size and requirement counts come from GetNumDesignVariables and
                    ' GetNumConstraints at display time. They reflect the model as it stands when
                    ' this runs.
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Number of Independent Pipe Sizes") & " = " & ToSTR(GetNumDesignVariables))
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Number of Design Requirements") & " = " & ToSTR(GetNumConstraints))
                End If
            End With
        End If

    End Sub
    Friend Sub DispGenCostInfo(ByRef List1 As ListBox)
        'DISPLAYS GENERIC COST INFORMATION IN THE ANALYSIS TAB
        Dim NumCostLibraries As Integer
        Dim CostLibraryDesc As String
        Dim CostLibraryFileName() As String
        Dim CostLibraryFileName2() As String
        Dim CostLibraryIndex() As Integer
        Dim i, j, k As Integer
        Dim Found As Boolean
        Dim mult As globalmultEnum
        If TypeOf List1 Is AFTListBox Then List1.DataSource = Nothing

        'Make sure this is indeed optimization; otherwise exit immediately
        If CostOrSizingLevel() = optlevelEnum.optlevelNone Then Exit Sub
        With CostSettings
            'energy cost
            If .EnergyCostSource = 1 Then
                List1.Items.Add("")
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Fixed Energy Cost") & " = " & ToSTR(.EnergyCostValue) & " " & .EnergyCostUnits & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "per") & " " & .EnergyCostPerUnits)
            Else 'not considering energy cost
            End If
        End With

        'we now need to grab cost libraries used in project (for pipes and junctions)
        'this will not display the user defined libraries 
        'pipes first
        If ShowFullCostInfo() Then
            ' The three parallel arrays stay unallocated until the first new library is found.
            ' That is safe while the count is 0 because the search loop runs 1 To 0 and never
            ' reads them. Slot 0 of each array is unused.
            NumCostLibraries = 0
            For i = 1 To UniquePipeSet.NumUniquePipes
                With UniquePipeSet.UniquePipes(i)
                    For j = 1 To .NumCostItems
                        CostLibraryDesc = .CostItem(j).CostDBDesc
                        Found = False
                        For k = 1 To NumCostLibraries
                            ' Libraries are deduplicated by description, with case ignored because
                            ' of Option Compare Text. The file name and database index of the
                            ' first occurrence are kept. For example, pipe items described
                            ' "Steel", "STEEL" and "Copper" give two entries.
                            If CostLibraryFileName(k) = CostLibraryDesc Then
                                Found = True
                                Exit For
                            End If
                        Next k
                        If Not Found Then
                            NumCostLibraries = NumCostLibraries + 1
                            ' ReDim Preserve grows all three arrays by one in step, so index k
                            ' always refers to the same library in each.
                            ReDim Preserve CostLibraryFileName(NumCostLibraries)
                            ReDim Preserve CostLibraryFileName2(NumCostLibraries)
                            ReDim Preserve CostLibraryIndex(NumCostLibraries)
                            CostLibraryFileName(NumCostLibraries) = CostLibraryDesc
                            CostLibraryFileName2(NumCostLibraries) = .CostItem(j).CostFileName
                            CostLibraryIndex(NumCostLibraries) = .CostItem(j).CostDBIndex
                        End If
                    Next
                End With
            Next

            'now junctions
            For i = 1 To MaxJctIndex
                With JctObj(i)
                    For j = 1 To .NumCostItems
                        CostLibraryDesc = .CostItem(j).CostDBDesc
                        ' Junction items described "Fixed Energy Cost" start as already found, so
                        ' they never become library entries. The search below then applies as for
                        ' pipes.
                        If CostLibraryDesc = "Fixed Energy Cost" Then
                            Found = True
                        Else
                            Found = False
                        End If
                        For k = 1 To NumCostLibraries
                            If CostLibraryFileName(k) = CostLibraryDesc Then
                                Found = True
                                Exit For
                            End If
                        Next k
                        ' Junctions use the same list the pipe loop built. A library already seen
                        ' on a pipe is not added again.
                        If Not Found Then
                            NumCostLibraries = NumCostLibraries + 1
                            ReDim Preserve CostLibraryFileName(NumCostLibraries)
                            ReDim Preserve CostLibraryFileName2(NumCostLibraries)
                            ReDim Preserve CostLibraryIndex(NumCostLibraries)
                            CostLibraryFileName(NumCostLibraries) = CostLibraryDesc
                            CostLibraryFileName2(NumCostLibraries) = JctObj(i).CostItem(j).CostFileName
                            CostLibraryIndex(NumCostLibraries) = JctObj(i).CostItem(j).CostDBIndex
                        End If
                    Next
                End With
            Next

            'now walk the database and print the appropriate headers.
            '    Add the cost libraries used at the top
            With List1
                .Items.Add("")
                ' The header is added even when no libraries were found, in which case it is
                ' followed by no entries.
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "The following cost libraries were used") & ":")
                ' A positive CostLibraryIndex points into ComponentData.DatabaseObj and gets
                ' description, file name and multiplier detail. An index of 0 or below is shown by
                ' description only.
                For k = 1 To NumCostLibraries
                    'print user defined title for the costs used
                    If CostLibraryIndex(k) > 0 Then
                        List1.Items.Add("".PadLeft(10) & CostLibraryFileName(k) & "    (" & CostLibraryFileName2(k) & ")")
                        ' Libraries whose DBCategory is 5 skip both the multiplier lines and the
                        ' scale-table lines.
                        If ComponentData.DatabaseObj(CostLibraryIndex(k)).DBCategory <> 5 Then
                            'print the used global multipliers
                            For mult = globalmultEnum.globalmultPipeMaterial To ComponentData.DatabaseObj(CostLibraryIndex(k)).NumUserCostMultipliers
                                ' Only multipliers not equal to 1.0 are listed, indented fifteen
                                ' spaces. The loop runs from globalmultPipeMaterial up to the
                                ' library's NumUserCostMultipliers, so a library with fewer
                                ' multipliers than that starting value lists none.
                                If ComponentData.DatabaseObj(CostLibraryIndex(k)).UserCostMultiplier(mult) <> 1.0! Then
                                    .Items.Add("".PadLeft(15) & ComponentData.PipeCostDatabase.GetGlobalMultiplierHeader(CInteger(CInt(mult))) & " = " & ToSTR(ComponentData.DatabaseObj(CostLibraryIndex(k)).UserCostMultiplier(mult)))
                                End If
                            Next
                            ' Each scale-table flag adds its fixed line only when it equals
                            ' statSet. These two lines are not passed through GetLangString.
                            If ComponentData.DatabaseObj(CostLibraryIndex(k)).GetScaleTableFlag(scaletableEnum.scaletablePower) = statSet Then List1.Items.Add("".PadLeft(15) & "Some or All Pump power scale tables set to use the next higher cost (discrete costs).")
                            If ComponentData.DatabaseObj(CostLibraryIndex(k)).GetScaleTableFlag(scaletableEnum.scaletableCv) = statSet Then List1.Items.Add("".PadLeft(15) & "Some or All Control valve CV scale tables set to use the next higher cost (discrete costs).")
                        End If
                    Else
                        'this is an imported cost item; give it a special header
                        List1.Items.Add("".PadLeft(10) & CostLibraryFileName(k))
                    End If
                Next k
            End With
        End If

    End Sub
    Private Sub DbgDisplayCurrentResults()
        'This subroutine is for setting breakpoints for debugging derivates
        'it takes no code, but essentially gives you a view on the arrays to help with
        'debugging
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        ' The With blocks are empty, so the loop only steps through each solver leg object. It
        ' reads and changes nothing.
        For i = 1 To NumSolverLegObjs
            With SolverLegObj(i)
            End With
        Next
        ' Each equation number from 1 to NEQNS is mapped to its junction through JctNumOfEqn. The
        ' result overwrites j on each pass and is not kept.
        For k = 1 To NEQNS
            j = JctNumOfEqn(k)
        Next

        ' The same two walks repeat here, giving a second stopping point over identical data. Any
        ' state change between the passes would happen outside this routine.
        For i = 1 To NumSolverLegObjs
            With SolverLegObj(i)

            End With
        Next
        For k = 1 To NEQNS
            j = JctNumOfEqn(k)
        Next

    End Sub
End Module
