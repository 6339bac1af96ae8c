' Fills the optimization goal results grid on the output form with one row per applied goal, once
' the session has optimization access. It first decides whether the display is transient and which
' time step to show. It then builds each row as a tab-separated string and pastes it into the grid
' in one step. Columns for a second differential object and for the group max/min object are
' dropped when no goal needs them, and headers are written to match the columns that remain. On
' first setup the grid is placed on a new tab page; otherwise redraw is suspended while the grid
' is rebuilt.
#Region "Imported Namespaces"

Imports System.Math
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraCharts

#End Region

Partial Module SolveMod

#Region "Public Subroutines and Functions"

  ''' <summary>
  ''' SetupOutput True means a first build: the grid is hidden and a new tab page is created for it.
  ''' TimeStep -1 means "pick the step for me". Because TimeStep is ByRef, the step chosen below is
  ''' written back to a caller that passes a variable.
  ''' </summary>
  Private Sub DispGenGSCGoals(ByRef Optional SetupOutput As Boolean = True, ByRef Optional TimeStep As Integer = -1)
    ' One builder per grid row, indexed like the grid rows. Index 0 (the header row) is created
    ' but never appended to, because headers are written separately with set_TextMatrix.
    Dim ColString As New List(Of System.Text.StringBuilder)

    If FORMMDI.gscAccess <> gscAccessEnum.gscAccessUse Then Exit Sub 'Only show goal results if optimization was selected in this session

    Dim RowIndex, ColIndex As Integer
    Dim NumRows As Integer
    Dim CurrentTimeStr As String = ""
    Dim TextStr As String = ""
    Dim NumColumns As Integer
    Dim GoalIndex As Integer

    Dim ShowDifferentialColumn As Boolean = False
    Dim ShowMaxMinObjColumn As Boolean = False
    Dim GoalObj As GSCGoal
    Dim JctIndex As Integer
    Dim PipeIndex As Integer
    Dim Value As Double
    Dim TransientScen As Boolean
    Dim TransFileIndex As Integer

    ' A TimeStep of 0 or more, or a non-steady analysis, marks a transient display. This loop finds
    ' which transient output file belongs to the current scenario.
    If TimeStep >= 0 Or FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then
      TransientScen = True
      ' If no output scenario matches the current scenario, TransFileIndex stays 0. The range
      ' check before reading values then falls back to the goal's stored actual value.
      For Index As Integer = 1 To MSOutputNumScenarios
        If MSOutputScenarioIndex(Index) = ScenarioMgr.CurrentNumber Then
          TransFileIndex = MSOutputTransFileIndex(Index)
          Exit For
        End If
      Next
    Else
      TransientScen = False
    End If

    ' A steady analysis always uses -1, even when the caller passed a step. For a transient
    ' analysis with no step given, the step comes from whichever window is active: the visual
    ' report or the output form.
    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
      TimeStep = -1
    ElseIf (TimeStep = -1) And TransientScen Then
      If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then
        TimeStep = FORMVisual.CurrentStep
      Else
        TimeStep = FORMOutput.CurrentStep
      End If
    End If

    ' One header row plus one row per applied goal. For example, 3 applied goals give 4 rows.
    NumRows = GSCManager.NumAppliedGoals(False) + 1
    ' The fixed layout is: goal number, goal type, object type, object #1 ID, object #1 location,
    ' object #2 ID, object #2 location, parameter, user goal value, actual value, units, and
    ' max/min object. Every row appends exactly these 12 cells.
    NumColumns = 12

    With FORMOutput.GRD_GSCGoals
      ' On setup, redraw stays direct but the grid is hidden. Otherwise redraw is turned off here
      ' and restored at the end of the method.
      If SetupOutput Then
        .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        .Visible = False
      Else
        .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
      End If
      .Rows = NumRows
      ' With no applied goals, the grid is collapsed and disabled, and the method exits before any
      ' tab page is created. Redraw is restored only in the non-setup case, because in setup it
      ' was never turned off.
      If NumRows = 1 Then
        .Height = 15
        .Enabled = False
        If Not SetupOutput Then .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        Exit Sub
      Else
        ' The loop runs 0 to NumAppliedGoals inclusive, which gives exactly NumRows builders.
        For Index As Integer = 0 To GSCManager.NumAppliedGoals(False)
          ColString.Add(New System.Text.StringBuilder)
        Next

        .Cols = NumColumns

        .Dock = DockStyle.Fill

        .InitAFTGrid(FORMOutput.Name, True)


        .Enabled = True
      End If

      'Add new output tab if necessary
      If SetupOutput Then
        With FORMOutput.TAB_GeneralOutput
          .Visible = False

          Dim GSCOutputTab As New AFTTabPage

          With GSCOutputTab
            .Name = "GSC_Goals"
            .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "GSC Goals", "", "", "", "", "", "")
            .Tag = "GSC Goals"
            .Controls.Add(FORMOutput.GRD_GSCGoals)
            .BackColor = System.Drawing.SystemColors.Control
          End With

          .TabPages.Add(GSCOutputTab)
        End With

      End If

      If GSCManager.NumAppliedGoals(False) > 0 Then
        RowIndex = 0
        ' All goals are scanned, but only those with Apply set get a row. RowIndex counts applied
        ' goals while column 0 shows the goal's own number. For example, if only goals 1 and 3
        ' apply, rows 1 and 2 show 1 and 3.
        For GoalIndex = 1 To GSCManager.NumGoals
          GoalObj = GSCManager.GoalObj(GoalIndex)
          If GoalObj.Apply Then
            RowIndex += 1

            ColString(RowIndex).Append(ToSTR(GoalIndex))

            ' Differential is tested first, so a differential goal is labelled Differential
            ' whatever its ObjectType. Otherwise a non-negative ObjectType is a point goal and a
            ' negative one is a group goal.
            If GoalObj.Differential Then
              ShowDifferentialColumn = True

              ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Differential", "", "", "", "", "", ""))
            ElseIf GoalObj.ObjectType >= 0 Then
              ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Point", "", "", "", "", "", ""))
            Else
              ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Group", "", "", "", "", "", ""))
            End If

            ' ObjectType -2 is a group max/min goal, -1 a group sum, 0 a pipe, and a positive
            ' value a junction type. The group cases show the group tag as the ID and fill the
            ' location and object #2 cells with the placeholder text.
            Select Case GoalObj.ObjectType
              Case -2
                ShowMaxMinObjColumn = True
                ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Group Max/Min", "", "", "", "", "", ""))
                ColString(RowIndex).Append(vbTab & GoalObj.Object1Tag)
                ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
                ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
                ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
              Case -1
                ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Group Sum", "", "", "", "", "", ""))
                ColString(RowIndex).Append(vbTab & GoalObj.Object1Tag)
                ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
                ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
                ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
              Case 0
                ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", ""))
                ColString(RowIndex).Append(vbTab)
                ' The tag is converted to a pipe index. If no pipe is found, the ID cell is left
                ' empty, but its tab is already appended so the following cells keep their
                ' columns.
                PipeIndex = PipeIndexFromTag(CInt(GoalObj.Object1Tag))
                If PipeIndex > 0 Then
                  ColString(RowIndex).Append(PipeObj(PipeIndex).NumberAndName(True, 2, False))
                End If

                ' Location 1 is shown as inlet, 2 as outlet, and 0 gets the placeholder text.
                Select Case GoalObj.Object1Location
                  Case 0
                    ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
                  Case 1
                    ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Inlet", "", "", "", "", "", ""))
                  Case 2
                    ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Outlet", "", "", "", "", "", ""))
                End Select

                ' A non-differential goal fills both object #2 cells with placeholders. A
                ' differential goal resolves its second object and location exactly as for the
                ' first.
                If Not GoalObj.Differential Then
                  ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
                  ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
                Else
                  ColString(RowIndex).Append(vbTab)
                  PipeIndex = PipeIndexFromTag(CInt(GoalObj.Object2Tag))
                  If PipeIndex > 0 Then
                    ColString(RowIndex).Append(PipeObj(PipeIndex).NumberAndName(True, 2, False))
                  End If

                  Select Case GoalObj.Object2Location
                    Case 0
                      ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
                    Case 1
                      ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Inlet", "", "", "", "", "", ""))
                    Case 2
                      ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Outlet", "", "", "", "", "", ""))
                  End Select
                End If
              ' Junction goals follow the same pattern as pipe goals. The object type text comes
              ' from the junction type, and tags are resolved through the junction lookup.
              Case Is > 0 'is Junction
                ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JunctionTypeText(GoalObj.ObjectType), "", "", "", "", "", ""))
                ColString(RowIndex).Append(vbTab)
                JctIndex = JctIndexFromTag(CInt(GoalObj.Object1Tag))
                If JctIndex > 0 Then
                  ColString(RowIndex).Append(JctObj(JctIndex).NumberAndName(True, 2, False))
                End If

                Select Case GoalObj.Object1Location
                  Case 0
                    ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
                  Case 1
                    ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Inlet", "", "", "", "", "", ""))
                  Case 2
                    ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Outlet", "", "", "", "", "", ""))
                End Select

                If Not GoalObj.Differential Then
                  ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
                  ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
                Else
                  ColString(RowIndex).Append(vbTab)
                  JctIndex = JctIndexFromTag(CInt(GoalObj.Object2Tag))
                  If JctIndex > 0 Then
                    ColString(RowIndex).Append(JctObj(JctIndex).NumberAndName(True, 2, False))
                  End If

                  Select Case GoalObj.Object2Location
                    Case 0
                      ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
                    Case 1
                      ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Inlet", "", "", "", "", "", ""))
                    Case 2
                      ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Outlet", "", "", "", "", "", ""))
                  End Select
                End If
            End Select

            ' A group max/min goal has ObjectType -2, so its parameter text is looked up with
            ' GroupMaxMinJctType instead.
            If GoalObj.ObjectType = -2 Then
              ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, GetGSCGoalText(GoalObj.GroupMaxMinJctType, GoalObj.ParameterType), "", "", "", "", "", ""))
            Else
              ColString(RowIndex).Append(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, GetGSCGoalText(GoalObj.ObjectType, GoalObj.ParameterType), "", "", "", "", "", ""))
            End If

            ColString(RowIndex).Append(vbTab & ToSTR(GoalObj.GoalValue))

            ' In a transient scenario with a valid file index, the actual value is read from that
            ' scenario's transient output. It is read for this goal number at the chosen time
            ' step, in the goal's units. Otherwise the stored user-unit actual value is shown.
            If TransientScen Then
              If TransFileIndex > 0 And TransFileIndex <= MSOutputNumScenarios Then
                Value = MSOutputTransFile(TransFileIndex).GetSingleValue(TransObjTypeEnum.TransObjTypeGoal, GoalIndex, 1, 0, TimeStep, GoalObj.GoalValueUnits, False, 0)
              Else
                Value = GoalObj.GoalActualUser
              End If
            Else
              Value = GoalObj.GoalActualUser
            End If
            ColString(RowIndex).Append(vbTab & FormattedNumber(Value, Value, Value, -1))
            ColString(RowIndex).Append(vbTab & GetCustomDisplayUnit(GetGSCGoalUnitType(GoalObj.ObjectType, GoalObj.ParameterType, GoalObj.Differential, -1), GoalObj.GoalValueUnits))

            ' MaxMinObjIndex is used directly as an array index, not resolved from a tag. A
            ' GroupMaxMinJctType of 0 picks the pipe array and any other value picks the junction
            ' array. Goals without a max/min object get the placeholder.
            If GoalObj.ObjectType = -2 And GoalObj.MaxMinObjIndex > 0 Then
              If GoalObj.GroupMaxMinJctType = 0 Then 'is pipe
                ColString(RowIndex).Append(vbTab & PipeObj(GoalObj.MaxMinObjIndex).NumberAndName(True, 2, False))
              Else
                ColString(RowIndex).Append(vbTab & JctObj(GoalObj.MaxMinObjIndex).NumberAndName(True, 2, False))
              End If
            Else
              ColString(RowIndex).Append(vbTab & GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
            End If

            ' Stores the goal number on the row, so the row can be mapped back to its goal even
            ' when numbering has gaps.
            FORMOutput.GRD_GSCGoals.RowData(RowIndex) = GoalIndex
          End If
        Next
      End If

      Err.Clear()

      ' Selecting the whole row and assigning Clip spreads the tab-separated string across columns
      ' 0 to 11 in one operation.
      For RowIndex = 1 To NumRows - 1
        .Row = RowIndex
        .RowSel = RowIndex
        .Col = 0
        .ColSel = NumColumns - 1
        .Clip = ColString(RowIndex).ToString
      Next

      ' When both optional column groups are needed, all 12 columns stay. Otherwise every column
      ' is flagged 1, and the unneeded ones are flagged 0 before the grid is passed for removal.
      If ShowDifferentialColumn And ShowMaxMinObjColumn Then
      Else
        With FORMOutput.GRD_GSCGoals
          For ColIndex = 0 To NumColumns - 1
            .ColData(ColIndex) = 1
          Next

          ' Columns 5 and 6 hold object #2 and column 11 holds the max/min object. For example,
          ' with neither needed, NumColumns drops from 12 to 9.
          If Not ShowDifferentialColumn Then .ColData(5) = 0 : .ColData(6) = 0 : NumColumns = NumColumns - 2
          If Not ShowMaxMinObjColumn Then .ColData(11) = 0 : NumColumns = NumColumns - 1

          CommonControls.RemoveUnusedColumns(FORMOutput.GRD_GSCGoals, 0)
        End With
      End If

      ' Headers are written after the columns are removed, so the running ColIndex follows the
      ' reduced layout. Parameter lands in column 5 without differential goals and in column 7
      ' with them.
      RowIndex = 0
      ColIndex = 0

      ' Column 0 only gets its alignment here. Its header text depends on the time step and is
      ' written near the end.
      CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.CenterBottom, ColIndex, 1, TextAlignEnum.CenterCenter)
      ColIndex = 1
      .set_TextMatrix(RowIndex, ColIndex, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Goal", "", "", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Type", "", "", "", "", "", ""))
      CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.LeftBottom, ColIndex, 1, TextAlignEnum.CenterTop)
      ColIndex = 2
      .set_TextMatrix(RowIndex, ColIndex, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Object", "", "", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Type", "", "", "", "", "", ""))
      CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.LeftBottom, ColIndex, 1, TextAlignEnum.CenterTop)

      ' Without differential goals only one object pair exists, so columns 3 and 4 get plain
      ' "Object ID" and "Object Location" headers.
      If Not ShowDifferentialColumn Then
        ColIndex = 3
        .set_TextMatrix(RowIndex, ColIndex, LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Object ID", "", "", "", "", "", ""))
        CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.LeftBottom, ColIndex, 1, TextAlignEnum.CenterTop)

        ColIndex = 4
        .set_TextMatrix(RowIndex, ColIndex, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Object", "", "", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Location", "", "", "", "", "", ""))
        CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.LeftBottom, ColIndex, 1, TextAlignEnum.CenterTop)
      Else
        ColIndex = 3
        .set_TextMatrix(RowIndex, ColIndex, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Object", "", "", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "#1 ID", "", "", "", "", "", ""))
        CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.LeftBottom, ColIndex, 1, TextAlignEnum.CenterTop)

        ColIndex = 4
        .set_TextMatrix(RowIndex, ColIndex, LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Object #1", "", "", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Location", "", "", "", "", "", ""))
        CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.LeftBottom, ColIndex, 1, TextAlignEnum.CenterTop)

        ColIndex = 5
        .set_TextMatrix(RowIndex, ColIndex, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Object", "", "", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "#2 ID", "", "", "", "", "", ""))
        CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.LeftBottom, ColIndex, 1, TextAlignEnum.CenterTop)

        ColIndex = 6
        .set_TextMatrix(RowIndex, ColIndex, LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Object #2", "", "", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Location", "", "", "", "", "", ""))
        CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.LeftBottom, ColIndex, 1, TextAlignEnum.CenterTop)
      End If

      ' ColIndex continues from 4 or 6 depending on the branch above. This keeps the remaining
      ' headers aligned with the shifted data columns.
      ColIndex += 1
      .set_TextMatrix(RowIndex, ColIndex, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Parameter", "", "", "", "", "", ""))
      CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.LeftBottom, ColIndex, 1, TextAlignEnum.CenterTop)

      ColIndex += 1
      .set_TextMatrix(RowIndex, ColIndex, LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "User Goal", "", "", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Value", "", "", "", "", "", ""))
      CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.RightBottom, ColIndex, 1, TextAlignEnum.CenterTop)

      ColIndex += 1
      .set_TextMatrix(RowIndex, ColIndex, LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Actual Goal", "", "", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Value", "", "", "", "", "", ""))
      CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.RightBottom, ColIndex, 1, TextAlignEnum.CenterTop)

      ColIndex += 1
      .set_TextMatrix(RowIndex, ColIndex, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Units", "", "", "", "", "", ""))
      CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.LeftBottom, ColIndex, 1, TextAlignEnum.CenterTop)

      ' The max/min object column is last and has a header only when it was kept.
      If ShowMaxMinObjColumn Then
        ColIndex += 1
        .set_TextMatrix(RowIndex, ColIndex, LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Object Used", "", "", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "for Group Goal", "", "", "", "", "", ""))
        CommonControls.SetGridColAlignment(FORMOutput.GRD_GSCGoals, TextAlignEnum.LeftBottom, ColIndex, 1, TextAlignEnum.CenterTop)
      End If

      For ColIndex = 1 To .Cols - 1
        .AutoSizeCols()
      Next

      .Row = 0
      .Col = 0
      ' With a time step, the corner header shows the time text for that step above "Goal". With
      ' no step it shows only "Goal".
      If TimeStep < 0 Then
        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Goal", "", "", "", "", "", "")
      Else
        TextStr = CurrentTimeStr & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False) & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Goal", "", "", "", "", "", "")
        .Text = TextStr
      End If

      For RowIndex = 1 To NumRows - 1
        .Row = RowIndex
      Next

      ' Column 0 is sized after its possibly multi-line header text is set.
      .AutoSizeCol(0)

      ' Clears the current cell and scrolls back to the first data row and column.
      .Row = -1
      .Col = -1
      .TopRow = 1
      .LeftCol = 1
      ' Restores the redraw that was switched off at the start of a non-setup refresh.
      If Not SetupOutput Then FORMOutput.GRD_GSCGoals.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
    End With

  End Sub

#End Region

End Module
