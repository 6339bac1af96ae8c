' Builds a plain-text summary in a list box of the engineering standards the solved model applied,
' one headed block per standard. Each block walks the junctions in display-row order through
' JctIndexFromRow and keeps only junctions of the matching type that are flagged ShowInOutput. A
' '=====' heading is written just before a block's first qualifying line, so a standard with no
' matching junction leaves nothing behind. Type 21 relief valves feed the API 526 block, and type
' 17 pumps feed the acceleration head, operating region, API 610, viscosity and slurry blocks.
' Line text comes from templates with xxxx, yyyy and zzzz markers, passed to
' LanguageObj.GetLangString together with their values in that order.
Option Strict Off
Option Explicit On

Imports System.Text
Imports DevExpress.XtraBars

Partial Module SolveMod

    ''' <summary>
    ''' The list box is only cleared and filled here, never reassigned. The sections share the
    ''' locals JctCount, WrkStr, UnitsStr and AccHead, so each section resets JctCount to zero
    ''' before its row loop. Block order in the list is fixed by the order of the sections below.
    ''' </summary>
    Friend Sub DispAppliedStandards(ByRef LocalListBox As ListBox)
        '----------------------------------------------------------------
        ' Try to give some information about what standards have been applied to the solve. Try to make it
        ' generic enough not to require constant updating for new standards, but specific where there are options in 
        ' features.
        ' Seems like this should be done as a layer on top of the other output documents, rather than deeply integrated
        ' into all the individual reports. It is an after the fact overview, not acting as the basis for individual
        ' results. 
        '----------------------------------------------------------------

        Const TAB_STR As String = "   "
        Dim NamAndLabelStr As String
        Dim PipeIB As Integer
        Dim ValueStr As String
        Dim WrkStr As StringBuilder
        Dim UnitsStr As String
        Dim I As Integer, J As Integer
        Dim JB As Integer
        Dim M As Integer
        Dim JctCount As Integer
        Dim RetStr As String
        Dim MaxAcc As Double
        Dim MinAcc As Double
        Dim AccHead As Double
        Dim ShowDetail As Boolean

        LocalListBox.Items.Clear()   'clear listbox

        ' NumberOfComponentTypes acts as a cheap gate, so the row loop runs only when at least one
        ' junction of type 21 exists.
        If ComponentData.NumberOfComponentTypes(21) > 0 Then         'Rpt27
            JctCount = 0
            For J = 1 To MaxJctIndex
                ' A fresh builder for each row means a valve that fails the tests leaves it empty,
                ' and the length check further down then adds nothing.
                WrkStr = New StringBuilder
                JB = JctIndexFromRow(J)
                If JctObj(JB).JctType = 21 And JctObj(JB).ShowInOutput Then
                    With JctObj(JB).JReliefValve
                        ' Both settings must be the API 526 options. A valve that uses the 526
                        ' loss type but takes its CdA from another source is not listed.
                        If .LossType = LossTypeENUM.lkAPI526Valve And .CdADataSource = effectiveorfareaSourceEnum.API526 Then
                            JctCount = JctCount + 1
                            ' JctCount reaches 1 only at the first listed valve, so the heading is
                            ' written exactly once and only when there is content under it.
                            If JctCount = 1 Then
                                AddBlankLineIfNeeded(LocalListBox)
                                LocalListBox.Items.Add("===== API 526-2017 Flanged Steel Pressure-relief Valves =====")
                                UnitsStr = "i"
                            End If
                            ' The markers are filled in order with the junction number and name,
                            ' the letter designation text, and the flow area formatted by ToSTR.
                            NamAndLabelStr = "Relief Valve xxxx uses Letter Desigination yyyy. Effective Orifice Area: zzzz inches^2"
                            Call WrkStr.Append(TAB_STR & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, NamAndLabelStr,
                                   JctObj(JB).NumberAndName, Get_API526_DesignationText(.API526Designation), ToSTR(.FlowArea)))
                            If WrkStr.Length > 0 Then LocalListBox.Items.Add(WrkStr.ToString)   'required content, not just the intro lead in
                        End If
                    End With
                End If
            Next
       End If

        ' The reciprocating pump block. For each listed pump it writes a total acceleration head
        ' line, followed by one row per entry in that pump's PDAccHeadPipeList.
        If ComponentData.NumberOfComponentTypes(17) > 0 Then
            JctCount = 0
            For J = 1 To MaxJctIndex
                JB = JctIndexFromRow(J)
                WrkStr = New StringBuilder
                With JctObj(JB)
                    If .JctType = 17 And .ShowInOutput Then
                        With .JPump
                            ' A pump is listed only if it is a positive displacement pump, has
                            ' acceleration head calculation switched on, is not submerged, and has
                            ' at least one entry in its pipe list.
                            If .PumpCategory = Pump_Cls.PumpCategoryENUM.pumprac_PositiveDisplacementPump And .CalcPDAccHead And Not .SubmergedPump Then
                                If .PDAccHeadPipeList.Count > 0 Then
                                    JctCount = JctCount + 1
                                    ' Units are chosen only once, at the first listed pump. Every
                                    ' later pump and pipe row reuses that UnitsStr, so all figures
                                    ' in the block share one unit.
                                    If JctCount = 1 Then
                                        AddBlankLineIfNeeded(LocalListBox)
                                        LocalListBox.Items.Add("===== ANSI/HI 6.1-6.5-2015 Reciprocating Power Pumps - Nomenclature, Definitions, Application, and Operation =====")
                                        ' If the total acceleration head column is shown in the
                                        ' pump summary, the block uses that column's display
                                        ' units. They are found by scanning DisplayOrderPumpSum
                                        ' for the matching ParamID. Otherwise the preferred
                                        ' feet-of-column units are used.
                                        If ComponentData.PumpSumOutputParams(ParameterData.PumpSumParamENUM.PumpParamPDAccHeadTotal_ft).DisplayStatus > 0 Then
                                            For I = 1 To ComponentData.OutputData.NumPumpSumParamsUsed
                                                If ComponentData.OutputData.DisplayOrderPumpSum(I).ParamID = ParameterData.PumpSumParamENUM.PumpParamPDAccHeadTotal_ft Then
                                                    UnitsStr = ComponentData.OutputData.DisplayOrderPumpSum(I).OutputDisplayUnits
                                                    Exit For
                                                End If
                                            Next I
                                        Else
                                            UnitsStr = ComponentData.ParameterData.PreferredUnits(PreferredUnitsArrayENUM.ColFT)
                                        End If
                                    End If

                                    ' Totals at or below the GetSpecialOutputFlags() value are
                                    ' treated as flags rather than heads. Such a total gets the
                                    ' cannot-be-calculated line, and the error rows written from
                                    ' the pipe list below explain why.
                                    If .OutputAccHeadTotal > GetSpecialOutputFlags() Then
                                        ' Heads are held in feet and are scaled by
                                        ' Convert_From_Feet for the chosen unit. Passing AccHead
                                        ' as the value, the maximum and the minimum formats the
                                        ' single total against itself.
                                        AccHead = .OutputAccHeadTotal * Units_Mod.Convert_From_Feet(UnitsStr)
                                        NamAndLabelStr = "Total acceleration head for Pump xxxx is yyyy zzzz"
                                        Call WrkStr.Append(TAB_STR).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, NamAndLabelStr,
                                               JctObj(JB).NumberAndName(), FormattedNumber(AccHead, AccHead, AccHead, ComponentData.OutputData.Digits), UnitsStr))
                                        If WrkStr.Length > 0 Then LocalListBox.Items.Add(WrkStr.ToString)   'required content, not just the intro lead in
                                    Else
                                        ' This template has only the xxxx marker, so only the pump
                                        ' name fills it; the remaining arguments have no marker to
                                        ' fill.
                                        NamAndLabelStr = "Total acceleration head for Pump xxxx cannot be calculated. See error below."
                                        Call WrkStr.Append(TAB_STR).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, NamAndLabelStr,
                                               JctObj(JB).NumberAndName(), FormattedNumber(AccHead, AccHead, AccHead, ComponentData.OutputData.Digits), UnitsStr))
                                        If WrkStr.Length > 0 Then LocalListBox.Items.Add(WrkStr.ToString)   'required content, not just the intro lead in
                                    End If

                                    'Cmt: need to find some limits of pipe actualy used, so use the min and max pipe, whether our not they have names.
                                    MaxAcc = 0.0#
                                    ' Both bounds start at zero, so the range always includes
                                    ' zero. For example, pipe heads of 3.2 and 7.5 ft give MinAcc
                                    ' 0 and MaxAcc 7.5, and only a negative head can lower MinAcc.
                                    MinAcc = 0.0#
                                    ' Scan every entry first so each pipe row is formatted against
                                    ' the same max/min range. Error entries are skipped because
                                    ' their PDAccHead is not a head.
                                    For I = 1 To .PDAccHeadPipeList.Count
                                        If .PDAccHeadPipeList.Item(I).PipeTag > 0 Then
                                            AccHead = .PDAccHeadPipeList.Item(I).PDAccHead * Units_Mod.Convert_From_Feet(UnitsStr)
                                            If AccHead > MaxAcc Then MaxAcc = AccHead
                                            If AccHead < MinAcc Then MinAcc = AccHead
                                        End If
                                    Next

                                    ' The second pass writes one row per entry, in list order.
                                    ' Each pipe value is formatted against the range gathered in
                                    ' the first pass.
                                    For I = 1 To .PDAccHeadPipeList.Count
                                        NamAndLabelStr = "Pipe xxxx acceleration head"
                                        ' Clear reuses the builder whose total line has already
                                        ' been added to the list, so each row starts empty.
                                        WrkStr.Clear()
                                        If .PDAccHeadPipeList.Item(I).PipeTag > 0 Then
                                            ' The tag is mapped to a pipe index. When
                                            ' PipeIndexFromTag gives zero or less, the entry is
                                            ' dropped without any row.
                                            PipeIB = PipeIndexFromTag(.PDAccHeadPipeList.Item(I).PipeTag)
                                            If PipeIB > 0 Then
                                                AccHead = .PDAccHeadPipeList.Item(I).PDAccHead * Units_Mod.Convert_From_Feet(UnitsStr)
                                                ' The template is filled with the pipe name only.
                                                ' The converted head and UnitsStr are appended after
                                                ' it, each separated by a space.
                                                Call WrkStr.Append(TAB_STR).Append(TAB_STR).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, NamAndLabelStr,
                                                        PipeObj(PipeIB).NumberAndName)).Append(" ").Append(FormattedNumber(AccHead, MaxAcc, MinAcc, ComponentData.OutputData.Digits)).Append(" ").Append(UnitsStr)
                                                LocalListBox.Items.Add(WrkStr.ToString)   'required content, not just the intro lead in
                                            End If
                                        Else
                                            ' A tag of zero or less marks an error entry. The tag
                                            ' is handed to GetPDPumpAccHeadErrorText to get the
                                            ' message template, and PDAccHead carries a junction
                                            ' index, converted by CInt and used to name that
                                            ' junction in the message.
                                            M = CInt(.PDAccHeadPipeList.Item(I).PDAccHead)
                                            RetStr = GetPDPumpAccHeadErrorText(.PDAccHeadPipeList.Item(I).PipeTag)
                                            Call WrkStr.Append(TAB_STR).Append(TAB_STR).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, RetStr,
                                                   JctObj(M).NumberAndName))
                                            LocalListBox.Items.Add(WrkStr.ToString)   'required content, not just the intro lead in
                                        End If
                                    Next I
                                End If
                            End If
                        End With
                    End If
                End With
            Next
        End If

        If ComponentData.NumberOfComponentTypes(17) > 0 Then
            ' ShowDetail chooses only which unit system's specific speed bands are printed.
            ' English default units give the US Customary limits, and any other setting gives the
            ' metric limits.
            JctCount = 0
            'Determine if we are in English or Metric Units

            If Units_Mod.IsEnglishDefaultUnits() Then
                ShowDetail = True
            Else
                ShowDetail = False
            End If
            ' API 610 pumps are collected here in row order instead of being written at once.
            ' Their block then follows the HI 9.6.3 block rather than being interleaved with it.
            Dim PORLines As New LinkedList(Of Integer)
            For J = 1 To MaxJctIndex
                JB = JctIndexFromRow(J)
                WrkStr = New StringBuilder
                If JctObj(JB).JctType = 17 AndAlso JctObj(JB).ShowInOutput Then
                    ' A CurrentConfig of zero or less means there is no configuration to read, so
                    ' the pump is skipped.
                    If JctObj(JB).JPump.CurrentConfig > 0 Then
                        Dim PmpC As PumpConfig = JctObj(JB).JPump.PumpConfig(JctObj(JB).JPump.CurrentConfig)
                        ' Each of the four source types maps to one specific speed band.
                        ' FixedSpeed is up to 4500 US or 90 metric; VarSpeed_447 is above 4500 up
                        ' to 7000, or above 90 up to 140; VarSpeed_610 is above 7000 up to 10000,
                        ' or above 140 up to 200; VarSpeed_1496 is above 10000 or above 200. Each
                        ' line ends with the lower and upper POR percentages of BEP.
                        Select Case PmpC.PORSourceType
                            Case PORSourceENUM.FixedSpeed
                                JctCount = JctCount + 1
                                If ShowDetail Then
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump xxxx set to specific speed", JctObj(JB).NumberAndName)).Append(" <=4500 (")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "US Customary")).Append("), ")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "with lower POR xxxx% and upper POR yyyy% of BEP", PmpC.PORLower, PmpC.PORUpper))
                                Else
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump xxxx set to specific speed", JctObj(JB).NumberAndName)).Append(" <=90 (")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Metric")).Append("), ")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "with lower POR xxxx% and upper POR yyyy% of BEP", PmpC.PORLower, PmpC.PORUpper))
                                End If
                            Case PORSourceENUM.VarSpeed_447
                                JctCount = JctCount + 1
                                If ShowDetail Then
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump xxxx set to specific speed", JctObj(JB).NumberAndName)).Append(" >4500 and <=7000 (")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "US Customary")).Append("), ")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "with lower POR xxxx% and upper POR yyyy% of BEP", PmpC.PORLower, PmpC.PORUpper))
                                Else
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump xxxx set to specific speed", JctObj(JB).NumberAndName)).Append(" >90 and <=140 (")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Metric")).Append("), ")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "with lower POR xxxx% and upper POR yyyy% of BEP", PmpC.PORLower, PmpC.PORUpper))
                                End If
                            Case PORSourceENUM.VarSpeed_610
                                JctCount = JctCount + 1
                                If ShowDetail Then
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump xxxx set to specific speed", JctObj(JB).NumberAndName)).Append(" >7000 and <=10000 (")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "US Customary")).Append("), ")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "with lower POR xxxx% and upper POR yyyy% of BEP", PmpC.PORLower, PmpC.PORUpper))
                                Else
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump xxxx set to specific speed", JctObj(JB).NumberAndName)).Append(" >140 and <=200 (")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Metric")).Append("), ")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "with lower POR xxxx% and upper POR yyyy% of BEP", PmpC.PORLower, PmpC.PORUpper))
                                End If
                            Case PORSourceENUM.VarSpeed_1496
                                JctCount = JctCount + 1
                                If ShowDetail Then
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump xxxx set to specific speed", JctObj(JB).NumberAndName)).Append(" >10000 (")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "US Customary")).Append("), ")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "with lower POR xxxx% and upper POR yyyy% of BEP", PmpC.PORLower, PmpC.PORUpper))
                                Else
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump xxxx set to specific speed", JctObj(JB).NumberAndName)).Append(" >200 (")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Metric")).Append("), ")
                                    Call WrkStr.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "with lower POR xxxx% and upper POR yyyy% of BEP", PmpC.PORLower, PmpC.PORUpper))
                                End If
                            Case PORSourceENUM.API610ISO13709
                                ' No text is built and JctCount is unchanged here. The pump is
                                ' written later in the API 610 pass.
                                PORLines.AddLast(JB)
                            Case Else

                        End Select
                        ' JctCount counts only pumps with banded text, and it stays at 1 while
                        ' later pumps add nothing. The length test stops the heading from
                        ' repeating. For example, rows that are fixed speed, then API 610, then
                        ' fixed speed give counts of 1, 1 and 2, and the heading appears once.
                        If JctCount = 1 And WrkStr.Length > 0 Then
                            AddBlankLineIfNeeded(LocalListBox)
                            LocalListBox.Items.Add("===== ANSI/HI 9.6.3-2017 - Rotodynamic Pumps - Guideline for Operating Regions =====")
                        End If
                        ' The indent is added here rather than in the builder, because the builder
                        ' holds only the pump's text.
                        If WrkStr.Length > 0 Then LocalListBox.Items.Add(TAB_STR & WrkStr.ToString)   'required content, not just the intro lead in
                    End If
                End If
            Next
            ' The deferred pass re-reads each collected pump's configuration. Only pumps that
            ' passed the CurrentConfig check above were added, so the index is positive here.
            If PORLines.Count > 0 Then
                JctCount = 0
                For Each JB In PORLines
                    WrkStr = New StringBuilder
                    Dim PORStr As String = ""
                    If JctObj(JB).JctType = 17 And JctObj(JB).ShowInOutput Then
                        Dim PmpC As PumpConfig = JctObj(JB).JPump.PumpConfig(JctObj(JB).JPump.CurrentConfig)
                        Select Case PmpC.PORSourceType
                            Case PORSourceENUM.API610ISO13709
                                JctCount = JctCount + 1
                                ' The markers take the pump name, the lower POR and the upper POR,
                                ' in that order.
                                PORStr = "Pump xxxx is using ANSI/API 610 (ISO 13709) with a lower POR yyyy% and upper POR zzzz% of BEP"
                            Case Else

                        End Select
                        If JctCount = 1 And PORStr.Length > 0 Then
                            AddBlankLineIfNeeded(LocalListBox)
                            LocalListBox.Items.Add("===== ANSI/API 610 11th edition (2010) (ISO 13709:2009) - Centrifugal Pumps for Petroleum, Petrochemical and Natural Gas Industries =====")
                        End If
                        If PORStr.Length > 0 Then
                            Call WrkStr.Append(TAB_STR).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, PORStr, JctObj(JB).NumberAndName,
                                    PmpC.PORLower, PmpC.PORUpper))
                            LocalListBox.Items.Add(WrkStr.ToString)
                        End If
                    End If
                Next
            End If
        End If

        ' The viscosity correction block covers pumps using the HI viscosity method. Each line
        ' gives the rated speed and then says how the BEP flow was obtained.
        If ComponentData.NumberOfComponentTypes(17) > 0 Then                'rpt,2G10,Applied Standards 9.6.7 
            JctCount = 0
            For J = 1 To MaxJctIndex
                JB = JctIndexFromRow(J)
                WrkStr = New StringBuilder
                If JctObj(JB).JctType = 17 And JctObj(JB).ShowInOutput Then
                    With JctObj(JB).JPump
                        ' A pump qualifies only when it uses the VC_HI_99676 correction, has no
                        ' slurry derating (a method of zero or less), and has a MaxEfficiencyType
                        ' that is not negative.
                        If .ViscosityCorrection = ViscTypeENUM.VC_HI_99676 And .SlurryDerateMethod <= 0 And
                                       .MaxEfficiencyType >= 0 Then
                            JctCount = JctCount + 1
                            Dim PmpName As String = "Pump xxxx is using viscosity corrections."

                            Call WrkStr.Append(TAB_STR).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, PmpName,
                                   JctObj(JB).NumberAndName))
                            ' The rated speed and, below, the BEP flow are written with plain
                            ' ToString. They follow the current culture and do not use the block's
                            ' digit setting.
                            Call WrkStr.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Rated speed") & " = " & .RatedPumpSpeedRPM.ToString() &
                                                  " " & LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "rpm")).Append(".")

                            ' Only these three BEP types add a sentence. Any other non-negative
                            ' value leaves the line ending at the rated speed.
                            Select Case .MaxEfficiencyType
                                Case BEPTypeENUM.BEP_Undefined          'At BEP
                                    Call WrkStr.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Calculated flow is assumed at BEP."))
                                Case BEPTypeENUM.User_Flow_Spec         'User specified BEP
                                    Call WrkStr.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "User specified BEP flow rate")).Append(" = ") _
                                                  .Append(.MaxEfficiencyFlow.ToString()).Append(" ").Append(.MaxEfficiencyFlowUnits)
                                Case BEPTypeENUM.Default_Formula    'Calculated BEP
                                    Call WrkStr.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Calculated BEP flow rate")).Append(" = ") _
                                                  .Append(.MaxEfficiencyFlow.ToString()).Append(" ").Append(.MaxEfficiencyFlowUnits)

                            End Select
                        End If
                    End With
                    ' This check sits outside the With block. A pump that fails the viscosity test
                    ' leaves WrkStr empty, so it adds neither a heading nor a line.
                    If JctCount = 1 And WrkStr.Length > 0 Then
                        AddBlankLineIfNeeded(LocalListBox)
                        LocalListBox.Items.Add("===== ANSI/HI 9.6.7-2015 Rotodynamic Pumps - Guideline for Effects of Liquid Viscosity on Performance =====")
                    End If
                    If WrkStr.Length > 0 Then LocalListBox.Items.Add(WrkStr.ToString)   'required content, not just the intro lead in
                End If
            Next
        End If

        ' The slurry block appears only when the slurry mode is settling. Because this uses And
        ' rather than AndAlso, SlurryMode() is called even when the model has no pumps.
        If ComponentData.NumberOfComponentTypes(17) > 0 And SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
            JctCount = 0
            For J = 1 To MaxJctIndex
                JB = JctIndexFromRow(J)
                WrkStr = New StringBuilder
                If JctObj(JB).JctType = 17 And JctObj(JB).ShowInOutput Then
                    With JctObj(JB).JPump
                        ' A pump qualifies only when it has no viscosity correction and uses the
                        ' SD_HI_121_6 derating method.
                        If .ViscosityCorrection = ViscTypeENUM.VC_None And .SlurryDerateMethod = SDTypeENUM.SD_HI_121_6 Then
                            JctCount = JctCount + 1
                            Dim PmpName As String = "Pump xxxx is using slurry derating corrections."
                            Call WrkStr.Append(TAB_STR).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, PmpName,
                                   JctObj(JB).NumberAndName))
                            Call WrkStr.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Fines")) _
                                .Append(" = ").Append(.SlurryDeratePercentFines.ToString()).Append("% ")
                            ' A link value of 0 means the impeller diameter comes from the
                            ' configuration data. Any other value prints the user diameter
                            ' together with its stored units.
                            If .SlurryDerateImpellerLink = 0 Then
                                Call WrkStr.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Impeller diameter linked to configuration data."))
                            Else
                                Call WrkStr.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "User specified impeller diameter")) _
                                .Append(" = ").Append(.SlurryDerateImpellerSize.ToString()).Append(" ").Append(.SlurryDerateImpellerSizeUnits) _
                                .Append(".")
                            End If
                            ' A derating type of 0 means efficiency is derated the same as head.
                            ' Any other value prints the user derating value as it is stored.
                            If .SlurryEffDeratingType = 0 Then
                                Call WrkStr.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Efficiency de-rating same as Head de-rating."))
                            Else
                                Call WrkStr.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "User Efficiency de-rating")) _
                                    .Append(" = ").Append(.SlurryEffDeratingValue.ToString()).Append(".")
                            End If
                        End If
                    End With
                    ' As in the blocks above, the heading waits for the first pump that actually
                    ' produced text, and non-qualifying pumps add nothing.
                    If JctCount = 1 And WrkStr.Length > 0 Then
                        AddBlankLineIfNeeded(LocalListBox)
                        LocalListBox.Items.Add("===== ANSI/HI 12.1-12.6-2016 Rotodynamic (Centrifugal) Slurry Pumps =====")
                    End If
                    If WrkStr.Length > 0 Then LocalListBox.Items.Add(WrkStr.ToString)   'required content, not just the intro lead in
                End If
            Next

        End If

    End Sub

End Module
