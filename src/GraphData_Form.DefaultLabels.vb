' Builds the default chart title and axis titles for the graph form in SetDefaultLabels. The
' method picks the kind of graph from mFormUsageType and reads the form's current combo box, list
' and checked-list selections. It writes the results into the form-level fields TempGraphTitle,
' TempBottomTitle, TempLeftTitle and, for profile and XTS graphs, TempRightTitle. Most text goes
' through LanguageObj.GetLangString, and unit names from the unit combos are appended after it.
' The selections must already be filled in before the call, and any exception is reported through
' MsgBoxtoErrorMsg rather than passed to the caller. Option Compare Text makes the string
' comparisons below ignore case, including the Select Case on the slurry flow text and the
' empty-string checks.
Option Compare Text

Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraCharts
Imports System.Web.UI
Imports DevExpress.Utils
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the title fields for the active usage type are assigned. Fields a branch does not
    ''' touch, such as TempRightTitle outside the profile and XTS cases, keep whatever value they
    ''' had before. Branches that return early leave every title unchanged.
    ''' </summary>
    Private Sub SetDefaultLabels()

        Dim s As String
        ' percent is a running count and loop index in the multi-pump path, not a percentage.
        ' handle is reused as a loop index, a junction index or a parameter-table index, depending
        ' on the branch.
        Dim percent, handle As Integer
        ' Has slots 0 and 1. The single-pump path stores its junction index in slot 1. The
        ' multi-pump path re-dimensions the array and fills it from slot 1 upward, so slot 0 is
        ' never read.
        Dim HandleList(1) As Integer
        Dim NumInUse As Integer
        Dim XTitle As String = "" 'bottom title
        Dim YTitle As String = "" 'left title

        Try

            Select Case mFormUsageType

                Case formusageEnum.formusagePumpSystemCurve

                    ' The single-pump wording applies when the curve type index is 0 or 3, or when
                    ' exactly one pump is checked. VB's Or evaluates all three tests.
                    If cmb_PvSCurveType.SelectedIndex = 0 Or cmb_PvSCurveType.SelectedIndex = 3 Or chklst_PvSMultiplePumps.CheckedItems.Count = 1 Then
                        'Assign a value to "handle"

                        If (cmb_PvSCurveType.SelectedIndex = 0 Or cmb_PvSCurveType.SelectedIndex = 3) Then
                            With lst_PvSSinglePumps
                                ' Inside the With block, .SelectedIndex belongs to
                                ' lst_PvSSinglePumps. The item's Value is a tag that
                                ' JctIndexFromTag turns into the index later used with JctObj.
                                HandleList(1) = JctIndexFromTag(CInt(lst_PvSSinglePumps.Items(.SelectedIndex).Value))
                            End With
                        Else
                            With chklst_PvSMultiplePumps
                                ' This path runs only when exactly one pump is checked, so
                                ' CheckedItems(0) is that pump.
                                HandleList(1) = JctIndexFromTag(CInt(chklst_PvSMultiplePumps.CheckedItems(0).Value))
                            End With
                        End If

                        ' Curve type 3 is the interstage bleed case. The selected pump's name is
                        ' concatenated into the lookup key before GetLangString is called, so the
                        ' key itself contains the name.
                        If cmb_PvSCurveType.SelectedIndex = 3 Then

                            TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                                "Interstage Bleed Pump Curve vs. Flow" & " - " & lst_PvSSinglePumps.AFTListSelectedNameText) 'Interstage bleed pump curve vs. flow

                            ' Example: with unit display text "U", the bottom title becomes the
                            ' looked-up flow parameter text followed by " (U)". The left title
                            ' follows the same pattern with the pressure parameter text and the Y
                            ' units.
                            TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                FlowParameterText(cmb_PVSFlowType.SelectedIndex, 0)) & " (" & cmb_PvSXUnits.AFTListSelectedNameDisplayText & ")" 'Flow
                            TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                PressureParameterText(cmb_PvSPressureType.SelectedIndex, 2, 0)) & " (" & cmb_PvSYUnits.AFTListSelectedNameDisplayText & ")" 'Head

                        Else

                            ' When a pump curve exists, the title starts with "Pump Curve vs. ";
                            ' otherwise it holds only the system curve text added next.
                            If PumpCurveExists() Then
                                TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                                    "Pump Curve") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " 'Pump curve vs.
                            Else
                                TempGraphTitle = ""
                            End If

                            TempGraphTitle = TempGraphTitle & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                "System Curve for Pump xxxx", ToSTR(JctObj(HandleList(1)).Number))
                            'System curve for pump xxxx

                            TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                FlowParameterText(cmb_PVSFlowType.SelectedIndex, 0)) & " (" & cmb_PvSXUnits.AFTListSelectedNameDisplayText & ")" 'Flow
                            TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                PressureParameterText(cmb_PvSPressureType.SelectedIndex, 2, 0)) & " (" & cmb_PvSYUnits.AFTListSelectedNameDisplayText & ")" 'Head

                        End If

                    Else

                        ' This path covers every remaining case: the curve type is not 0 or 3, and
                        ' the number of checked pumps is other than one.
                        NumInUse = chklst_PvSMultiplePumps.CheckedItems.Count

                        ' ReDim without Preserve discards the old contents and gives NumInUse + 1
                        ' slots, numbered 0 to NumInUse.
                        ReDim HandleList(NumInUse)
                        ' percent must start at 0 because it is incremented before each store,
                        ' which places the first checked pump in slot 1.
                        percent = 0

                        With chklst_PvSMultiplePumps
                            ' Walks every item and keeps only the checked ones, in list order.
                            ' Example: with items 0 to 4 and items 1 and 3 checked, HandleList(1)
                            ' gets item 1's junction index and HandleList(2) gets item 3's.
                            For handle = 0 To .Items.Count - 1
                                If .GetItemChecked(handle) Then
                                    percent = percent + 1
                                    HandleList(percent) = JctIndexFromTag(CInt(chklst_PvSMultiplePumps.Items(handle).Value))

                                End If
                            Next
                        End With

                        'Create title for multiple pumps

                        If PumpCurveExists() = False Then

                            ' Without a pump curve, the title is the plain system curve text,
                            ' whatever the number of pumps.
                            TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                "System Curve") 'System curve

                        ElseIf NumInUse > 1 Then

                            ' With a pump curve and more than one pump, the combined curve is
                            ' labelled as composite.
                            TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                                "Composite Pump Curve") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                                "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                                "System Curve")

                        Else

                            ' Reached when a pump curve exists and NumInUse is not above 1.
                            TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                                "Pump Curve") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                                "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                                "System Curve")

                        End If

                        ' For up to five pumps, every pump number is listed. Example with pumps
                        ' numbered 4, 7 and 9: the "Pumps xxxx" lookup receives "4", then ", 7"
                        ' and ", 9" are appended.
                        If NumInUse <= 5 Then
                            TempGraphTitle = TempGraphTitle & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                                "Pumps xxxx", ToSTR(JctObj(HandleList(1)).Number)) 'Pumps xxxx (title - part 2)

                            ' percent is reused here as the slot index, starting from slot 2
                            ' because slot 1 went into the lookup above.
                            For percent = 2 To NumInUse
                                TempGraphTitle = TempGraphTitle & ", " & ToSTR(JctObj(HandleList(percent)).Number)
                            Next

                        Else

                            ' For more than five pumps, only the count is shown. Example: with 8
                            ' pumps checked, the "xxxx Pumps" lookup receives "8".
                            TempGraphTitle = TempGraphTitle & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                                "xxxx Pumps", ToSTR(NumInUse)) 'xxxx pumps

                        End If

                        ' Every pump/system path builds the same axis titles from the flow type,
                        ' pressure type and unit combos.
                        TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                            FlowParameterText(cmb_PVSFlowType.SelectedIndex, 0)) & " (" & cmb_PvSXUnits.AFTListSelectedNameDisplayText & ")" 'Flow
                        TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                            PressureParameterText(cmb_PvSPressureType.SelectedIndex, 2, 0)) & " (" & cmb_PvSYUnits.AFTListSelectedNameDisplayText & ")" 'Head

                    End If

                Case formusageEnum.formusageGraphSystemCurve 'Junction curve

                    ' With no junctions listed there is nothing to name, so the method returns and
                    ' no title is changed.
                    If cmb_SystemJunctions.Items.Count = 0 Then Return
                    With cmb_SystemJunctions
                        ' handle now holds a junction index into JctObj, not a loop index.
                        handle = JctIndexFromTag(CInt(cmb_SystemJunctions.Items(.SelectedIndex).Value))

                    End With
                    TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                        "System Curve for Junction xxxx", ToSTR(JctObj(handle).Number)) 'System curve for junction xxxx
                    TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                        FlowParameterText(cmb_SystemFlowType.SelectedIndex, 0)) & " (" & cmb_SystemXUnits.AFTListSelectedNameDisplayText & ")" 'Flow
                    TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                        PressureParameterText(cmb_SystemPressureType.SelectedIndex, 2, 0)) & " (" & cmb_SystemYUnits.AFTListSelectedNameDisplayText & ")" 'Head

                ' No titles are assigned for pipe transient data, so they keep their previous
                ' values.
                Case formusageEnum.formusageTransientWHPipeData

                    'Header information.

                Case formusageEnum.formusageTransientWHJctData

                    With cmb_TransientJunctionsParameter
                        ' The parameter's OutputCtrlName is used as it is, without a language
                        ' lookup, as both the title subject and the left title.
                        s = JctTransGraphOutputParams(cmb_TransientJunctionsParameter.AFTListSelectedValue).OutputCtrlName
                    End With
                    ' Note that "Time" comes from the general language group, while "vs." comes
                    ' from the graph group.
                    TempGraphTitle = s & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")  'Pressure head vs. Time

                    TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")

                    ' The X unit is appended through AddParen only when UnitsExist accepts it, so
                    ' an empty unit choice leaves just the word for time.
                    If UnitsExist(cmb_TransientJunctionsXUnits.AFTListSelectedNameDisplayText) Then
                        TempBottomTitle = TempBottomTitle & " " & AddParen(cmb_TransientJunctionsXUnits.AFTListSelectedNameDisplayText)
                    End If

                    TempLeftTitle = s

                    If UnitsExist(cmb_TransientJunctionsYUnits.AFTListSelectedNameDisplayText) Then
                        TempLeftTitle = TempLeftTitle & " " & AddParen(cmb_TransientJunctionsYUnits.AFTListSelectedNameDisplayText)
                    End If

                Case formusageEnum.formusageGraphProfile

                    ' The description taken here also serves as the fallback label. It is kept
                    ' whenever the Select below matches no case.
                    s = PipeProfileParameters(cmb_ProfileParameters.SelectedItem.value).Description
                    TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                        s) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow Length") 'xxxx vs. flow length

                    'Determine X and Y n the left and right axis
                    Select Case CType(cmb_ProfileParameters.AFTListSelectedValue, GraphProfileEnum)

                        ' An EGL primary combined with an EGL, HGL or Elevation secondary gives a
                        ' joined label such as "EGL/HGL". When the secondary is the same
                        ' parameter, a single name is used.
                        Case GraphProfileEnum.GraphProfileEGL

                            Select Case CType(cmb_ProfileParametersY2.AFTListSelectedValue, GraphProfileEnum)

                                Case GraphProfileEnum.GraphProfileEGL
                                    s = ("EGL")

                                Case GraphProfileEnum.GraphProfileHGL
                                    s = ("EGL/HGL")

                                Case GraphProfileEnum.GraphProfileElevation
                                    s = ("EGL/Elevation")

                            End Select

                        ' An Elevation primary mirrors the EGL case, with Elevation written first.
                        Case GraphProfileEnum.GraphProfileElevation

                            Select Case CType(cmb_ProfileParametersY2.AFTListSelectedValue, GraphProfileEnum)

                                Case GraphProfileEnum.GraphProfileEGL
                                    s = ("Elevation/EGL")

                                Case GraphProfileEnum.GraphProfileHGL
                                    s = ("Elevation/HGL")

                                Case GraphProfileEnum.GraphProfileElevation
                                    s = ("Elevation")

                            End Select

                    End Select

                    TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                        s) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow Length") 'xxxx vs. flow length
                    ' Trim means a blank or whitespace-only unit name produces no empty
                    ' parentheses.
                    If cmb_ProfileYUnits.AFTListSelectedNameDisplayText.Trim = "" Then
                        TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                        s) 'Elevations/Grade/EGL/HGL
                    Else
                        TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                        s) & " (" & cmb_ProfileYUnits.AFTListSelectedNameDisplayText & ")" 'Elevations/Grade/EGL/HGL
                    End If

                    If cmb_ProfileXUnits.AFTListSelectedNameDisplayText.Trim = "" Then

                        TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                        "Flow Length") 'Flow length

                    Else
                        TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                        "Flow Length") & " (" & cmb_ProfileXUnits.AFTListSelectedNameDisplayText & ")" 'Flow length

                    End If

                    ' A selected value of -1 means no second parameter, and TempRightTitle is then
                    ' left as it was. Unlike the left and bottom titles, the right title uses
                    ' AFTListSelectedNameText for its units.
                    If cmb_ProfileParametersY2.AFTListSelectedValue > -1 Then
                        s = PipeProfileParameters(cmb_ProfileParametersY2.AFTListSelectedValue).Description
                        s = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, s)
                        TempRightTitle = s
                        If UnitsExist(cmb_ProfileY2Units.AFTListSelectedNameText) Then
                            TempRightTitle = TempRightTitle & " " & AddParen(cmb_ProfileY2Units.AFTListSelectedNameText)
                        End If

                    End If

                Case formusageEnum.formusageGraphGradeline

                    ' Only the first checked gradeline parameter names the graph, even when
                    ' several are checked.
                    s = PipeProfileParameters(chklst_GradelineParameters.CheckedItems(0).value).Description
                    TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                        s) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                         "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow Length") 'xxxx vs. flow length

                    ' The units are appended without the blank check used in the profile case, so
                    ' a blank unit name still gives parentheses.
                    TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                        s) & " (" & cmb_GradelineYUnits.AFTListSelectedNameDisplayText & ")" 'Elevations/Grade/EGL/HGL

                    TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                      "Flow Length") & " (" & cmb_GradelineXUnits.AFTListSelectedNameDisplayText & ")" 'Flow length

                Case formusageEnum.formusageGraphSolutions

                    ' Filter index 0 means pipes. Any other index is treated as junctions. In both
                    ' cases only the first checked parameter is used.
                    If cmb_SolutionsComponentsFilter.SelectedIndex = 0 Then 'Pipes
                        With chklst_SolutionsParameters
                            s = PipeOutputParams(chklst_SolutionsParameters.CheckedItems(0).value).OutputCtrlName
                        End With
                        TempGraphTitle = s & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pipe Number")  'Parameter vs. Pipe Number
                        TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pipe Number")
                    Else   'Junctions

                        With chklst_SolutionsParameters
                            s = JctOutputParams(chklst_SolutionsParameters.CheckedItems(0).Value).OutputCtrlName
                        End With
                        TempGraphTitle = s & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Junction Number")  'Parameter vs. Junction Number
                        TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Junction Number")

                    End If

                    ' The left title uses the raw OutputCtrlName without a language lookup,
                    ' followed by the Y units in parentheses.
                    TempLeftTitle = s & " (" & cmb_SolutionsYUnits.AFTListSelectedNameDisplayText & ")"

                Case formusageEnum.formusageTransientXTSData

                    Dim Y2Title As String

                    With cmb_XTSParameterY
                        ' With no Y parameter selected, the method leaves without changing any
                        ' title.
                        If .SelectedIndex < 0 Then Exit Sub
                        ' handle here indexes the output-parameter table that matches the selected
                        ' component type. That table is chosen from the XTS type combo's item
                        ' Value, cast to the component type enum.
                        handle = CInt(cmb_XTSParameterY.Items(.SelectedIndex).Value)
                        Select Case CType(CInt(cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value), ComponentData.objtypesEnum)
                            Case ComponentData.objtypesEnum.objtypePipeTransient
                                s = PipeTransOutputParams(handle).OutputCtrlName
                            Case ComponentData.objtypesEnum.objtypeJctTransient
                                s = JctTransOutputParams(handle).OutputCtrlName
                            Case ComponentData.objtypesEnum.objtypePumpTransient
                                s = PumpTransSumOutputParams(handle).OutputCtrlName
                            Case ComponentData.objtypesEnum.objtypeValveTransient
                                s = ValveTransSumOutputParams(handle).OutputCtrlName
                            Case ComponentData.objtypesEnum.objtypeHexTransient
                                s = HexTransSumOutputParams(handle).OutputCtrlName
                            Case ComponentData.objtypesEnum.objtypeTankTransient
                                s = TankTransSumOutputParams(handle).OutputCtrlName
                        End Select
                    End With

                    Y2Title = ""

                    TempGraphTitle = s
                    TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")

                    If UnitsExist(cmb_XTSXUnits.AFTListSelectedNameDisplayText) Then
                        TempBottomTitle = TempBottomTitle & " " & AddParen(cmb_XTSXUnits.AFTListSelectedNameDisplayText)
                    End If

                    TempLeftTitle = s

                    If UnitsExist(cmb_XTSYUnits.AFTListSelectedNameDisplayText) Then
                        TempLeftTitle = TempLeftTitle & " " & AddParen(cmb_XTSYUnits.AFTListSelectedNameDisplayText)
                    End If

                    ' A selected value of -1 means no Y2 parameter, so TempRightTitle is left
                    ' unchanged.
                    If cmb_XTSParameterY2.AFTListSelectedValue = -1 Then
                        'No Y2 parameter selected, nothing left to do
                    Else
                        With cmb_XTSParameterY2
                            ' The same type-to-table mapping as above is repeated for the Y2
                            ' combo, reading its item at SelectedIndex.
                            handle = CInt(cmb_XTSParameterY2.Items(.SelectedIndex).Value)
                            Select Case CType(CInt(cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value), ComponentData.objtypesEnum)
                                Case ComponentData.objtypesEnum.objtypePipeTransient
                                    s = PipeTransOutputParams(handle).OutputCtrlName
                                Case ComponentData.objtypesEnum.objtypeJctTransient
                                    s = JctTransOutputParams(handle).OutputCtrlName
                                Case ComponentData.objtypesEnum.objtypePumpTransient
                                    s = PumpTransSumOutputParams(handle).OutputCtrlName
                                Case ComponentData.objtypesEnum.objtypeValveTransient
                                    s = ValveTransSumOutputParams(handle).OutputCtrlName
                                Case ComponentData.objtypesEnum.objtypeHexTransient
                                    s = HexTransSumOutputParams(handle).OutputCtrlName
                                Case ComponentData.objtypesEnum.objtypeTankTransient
                                    s = TankTransSumOutputParams(handle).OutputCtrlName
                            End Select
                        End With
                        Y2Title = s
                        TempRightTitle = s
                        If UnitsExist(cmb_XTSY2Units.AFTListSelectedNameDisplayText) Then
                            TempRightTitle = TempRightTitle & " " & AddParen(cmb_XTSY2Units.AFTListSelectedNameDisplayText)
                        End If

                    End If

                    ' Example: with Y parameter P and Y2 parameter Q, the title reads "P, Q vs.
                    ' Time". With no Y2 it reads "P vs. Time".
                    If Y2Title = "" Then
                        TempGraphTitle = TempGraphTitle & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")  'vs Time
                    Else
                        TempGraphTitle = TempGraphTitle & ", " & Y2Title & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")  'vs Time

                    End If

                Case formusageEnum.formusageGraphSlurrySystemCurve
                    ' And binds tighter than Or, so this is "one series" or "two series with the
                    ' water curve box checked". The count is read from the graph form's chart, so
                    ' it reflects the series the chart currently holds.
                    If GlobalDeclarations.FORMGraph.GRA_Data.Series.Count = 1 Or GlobalDeclarations.FORMGraph.GRA_Data.Series.Count = 2 And Me.chk_SlurryShowWaterCurve.CheckState = CheckState.Checked Then 'Only one series: system curve
                        TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")

                    Else 'Pump curve vs system curve

                        TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pump vs. System Curve") 'Pump vs System Curve

                    End If

                    ' The choice is matched on the combo's display text. Mass maps to
                    ' FlowParameterText(1, 0), velocity to 2 and volumetric to 0. Text matching
                    ' none of these four cases leaves TempBottomTitle unchanged.
                    Select Case cmb_SlurryFlowParameter.Text
                        Case "Mass Flowrate"

                            TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                FlowParameterText(1, 0)) & " (" & cmb_SlurryXUnits.AFTListSelectedNameDisplayText & ")" 'Flow
                        Case "Velocity"
                            TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                FlowParameterText(2, 0)) & " (" & cmb_SlurryXUnits.AFTListSelectedNameDisplayText & ")" 'Flow
                        Case "Volumetric Flowrate"
                            TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                                FlowParameterText(0, 0)) & " (" & cmb_SlurryXUnits.AFTListSelectedNameDisplayText & ")" 'Flow
                        Case "8V/D"

                            ' For 8V/D, "^-1" is added after the unit name. Example: with unit
                            ' text "U", the bottom title ends in " (U^-1)".
                            TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "8V/D") & " (" & cmb_SlurryXUnits.AFTListSelectedNameDisplayText & "^-1)" 'Flow Velocity

                    End Select

                    ' The pressure parameter's display text is used directly as the lookup key for
                    ' the left title.
                    s = cmb_SlurryPressureParameter.Text

                    TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, _
                            s) & " (" & cmb_SlurryYUnits.AFTListSelectedNameDisplayText & ")" 'Head


                Case formusageEnum.formusageTransientWHForceData

                    s = "Force"
                    TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, s) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")  'Force vs. Time

                    TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
                    ' The force unit combos are read through .Text rather than the AFTList
                    ' properties used elsewhere.
                    If UnitsExist(cmb_XUnits_Forces.Text) Then
                        TempBottomTitle = TempBottomTitle & " " & AddParen(cmb_XUnits_Forces.Text)
                    End If

                    TempLeftTitle = s
                    If UnitsExist(cmb_YUnits_Forces.Text) Then
                        TempLeftTitle = TempLeftTitle & " " & AddParen(cmb_YUnits_Forces.Text)
                    End If

                Case formusageEnum.formusagePFA

                    TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Acoustical Frequency Analysis")
                    TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Frequency (Hz)")
                    TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Amplitude Peak-to-Peak")

                    ' Pressure units are required before any unit is shown. When flow units also
                    ' exist, both appear as "pressure/flow" inside one AddParen, for example
                    ' "(P/F)" for units P and F.
                    If UnitsExist(cmb_PFAPressureUnits.AFTListSelectedNameDisplayText) Then
                        If UnitsExist(cmb_PFAFlowUnits.AFTListSelectedNameDisplayText) Then
                            TempLeftTitle = TempLeftTitle & " " & AddParen(cmb_PFAPressureUnits.AFTListSelectedNameDisplayText & "/" & cmb_PFAFlowUnits.AFTListSelectedNameDisplayText)
                        Else
                            TempLeftTitle = TempLeftTitle & " " & AddParen(cmb_PFAPressureUnits.AFTListSelectedNameDisplayText)
                        End If
                    End If

            End Select

        Catch e As Exception

            ' Any exception from any branch is reported with its full text. Titles assigned before
            ' the failure keep their new values.
            MsgBoxtoErrorMsg(e.ToString)

        End Try

    End Sub

End Class
