' Builds the heat exchanger transient output table: a grid row for each shown heat exchanger at
' each saved time step, and a column for each selected output parameter. The code first collects
' the parameter list and the heat exchangers to show, then walks every saved time step. At each
' step it appends tab-separated cell text to one StringBuilder per future grid row. Afterwards it
' adds the grid to a new tab, writes the rows grouped by junction as collapsible outline nodes,
' and sets up the headers, alignment and unit data for each column.
Imports System.Math
Imports System.Text
Imports C1.Win.C1FlexGrid
Imports MatLibFathom12V

Partial Module SolveMod

#Region "Displays Generator Hex Output"
    Private Sub DispGenHexTransientData()

		' Holds one builder per data row; index 0 is never filled because row indexes start at 1,
		' matching grid row 0 being the header.
		Dim BulkTableStringList As New List(Of StringBuilder)		'A List of StringBuilders.

		Dim JctIndex, JctCount, ParamIndex, NumHexSummaryComponents, i As Integer
		Dim row, RowNum As Integer
		Dim StatusLabel As String = Nothing

		NumHexSummaryComponents = ComponentData.NumberOfComponentTypes(GlobalConstants.HEAT_EXCHANGER_TYPE)
		If NumHexSummaryComponents = 0 Then
			Return
		End If
		'Have to loop through everything.
		'Determine the number of parameters to display for each junction.
		Dim HexOutputParmList(ComponentData.OutputData.NumHexTransSumParamsUsed) As Integer
		Dim HexOutputUnits(ComponentData.OutputData.NumHexTransSumParamsUsed) As String
		' The arrays are 1-based. When the loop ends, i equals the number of parameter columns,
		' and that count is reused later as the last grid column.
		i = 0
		For ParamIndex = 1 To ComponentData.OutputData.NumHexTransSumParamsUsed
			i = i + 1
			HexOutputParmList(i) = ComponentData.OutputData.DisplayOrderHexTrans(ParamIndex).ParamID
			HexOutputUnits(i) = ComponentData.OutputData.DisplayOrderHexTrans(ParamIndex).OutputDisplayUnits
			' Records each parameter's grid column: parameter k goes to column k, because column 0
			' holds the junction and time label.
			ComponentData.OutputData.DisplayOrderHexTrans(ParamIndex).GridColumn = i
		Next ParamIndex

		Dim uahex As JunctionCommon
		Dim index, bdv123, bdv, solutionstatus, j As Integer
		' These arrays are sized by the heat exchanger count, but only the first index entries are
		' filled, since hidden heat exchangers are skipped.
		Dim JctRow(NumHexSummaryComponents) As Integer
		Dim JctNum(NumHexSummaryComponents) As Integer
		Dim JctLabel(NumHexSummaryComponents) As String
		Dim JctRowFromTag(NumHexSummaryComponents) As Integer
		'Index through all the heat exchangers
		index = 0
		' Walks junctions through JctIndexFromRow, so the table lists heat exchangers in that row
		' mapping's order.
		For bdv123 = 1 To MaxJctIndex
			bdv = JctIndexFromRow(bdv123)
			uahex = JctObj(bdv)
			If uahex.ShowInOutput And uahex.JctType = GlobalConstants.HEAT_EXCHANGER_TYPE Then
				index = index + 1
				JctRow(index) = bdv
				JctNum(index) = JctObj(bdv).Number
				JctLabel(index) = Format(JctNum(index), "###0")
				JctRowFromTag(index) = MSHexSumOutput.GetRowFromTag(JctObj(bdv).Number, ComponentData.ScenarioMgr.CurrentNumber)
			End If
			uahex = Nothing
		Next bdv123

		If index = 0 Then Exit Sub 'Exit if there are no heat exchangers to display.

		Dim MaxHextrans As Double
		Dim MinHextrans As Double

		Dim t, ts, StringIndex, NumTimeSteps As Integer

    	Dim GridText As String

		Dim ValueArray() As String
		Dim NumValueArray() As Double

		With FORMOutput.GRDLST_Summary(6)
			.Visible = False
			.Clear()
			.Tag = FORMOutput.GridTagSummary(6)
			.Dock = System.Windows.Forms.DockStyle.Fill
			.InitAFTGrid(FORMOutput.Name, True)

			'Load all the rows
			NumTimeSteps = (ComponentData.TransientControl.TotalTimeSteps \ ComponentData.TransientControl.Frequency) + 1
			JctIndex = index

			For StringIndex = 0 To JctIndex * NumTimeSteps
				BulkTableStringList.Add(New StringBuilder)
			Next

			' One extra column for the label column 0.
			.Cols = i + 1
			.Enabled = True
			.Rows = JctIndex * NumTimeSteps + 1

		End With

		'Get all the new data from all the heat exchangers.
		row = 0
		For t = 0 To ComponentData.TransientControl.TotalTimeSteps Step ComponentData.TransientControl.Frequency
			row = row + 1

			'Have to loop through the heat exchangers to find out solution information...
			For JctCount = 1 To index
				With JctObj(Abs(JctRow(JctCount)))
					' Refreshes each heat exchanger's status for this time step, so the check on
					' it further down reflects the current t.
					.SolutionStatus = GetSpecCondAndStatus(ComponentData.objtypesEnum.objtypeHexSummary, JctRowFromTag(JctCount), 60, t)
				End With
			Next

			'Get all the calculated data from all the heat exchangers.
			ts = i
			For ParamIndex = 1 To ts
				If ComponentData.HexTransSumOutputParams(HexOutputParmList(ParamIndex)).TextOnlyOutput Then
					ReDim ValueArray(index)
					GetHexSumTextOnlyVars(index, JctRow, ValueArray, HexOutputParmList(ParamIndex), 0)

					'Put all the data into the table
					For JctCount = 1 To index
						' Rows are grouped by junction, then by time. With 11 times, junction 2 at
						' t = 30 and Frequency 10, the index is 11 + 1 + 3 = 15.
						StringIndex = ((JctCount - 1) * NumTimeSteps) + 1 + t \ ComponentData.TransientControl.Frequency
						BulkTableStringList(StringIndex).Append(ValueArray(JctCount)).Append(vbTab)
					Next

				Else

					'Have to call different functions since they have to deal with specility options.
					ReDim NumValueArray(index)
					GetHexSumOutputVars(index, JctRow, NumValueArray, HexOutputParmList(ParamIndex), HexOutputUnits(ParamIndex), 0, True, t, False)

					'Find the maximum and minimum values in the entire arrays
					Find_MaxMin_AbsoluteValues_In_Array(NumValueArray, index, MinHextrans, MaxHextrans)

					'Put all the data into the table.
					For JctCount = 1 To index
						bdv = JctRow(JctCount)
						StringIndex = ((JctCount - 1) * NumTimeSteps) + 1 + t \ ComponentData.TransientControl.Frequency
						' Values above the special-flag threshold are real results. At or below
						' it, a nonzero solution status shows "No Solution", and otherwise the
						' flag's own text is shown.
						If NumValueArray(JctCount) > GetSpecialOutputFlags(0, True) Then
							BulkTableStringList(StringIndex).Append(FormattedNumber(NumValueArray(JctCount), MinHextrans, MaxHextrans, ComponentData.OutputData.Digits)).Append(vbTab)
						ElseIf JctObj(bdv).SolutionStatus <> 0 Then
							BulkTableStringList(StringIndex).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", "")).Append(vbTab)
						Else
							BulkTableStringList(StringIndex).Append(GetSpecialOutputText(NumValueArray(JctCount))).Append(vbTab)
						End If
					Next

				End If

			Next

		Next t

		Err.Clear()

		With FORMOutput.TAB_GeneralOutput
			Dim tempTab As New AFTTabPage
			With tempTab
				.Name = "Heat_Exchanger_Transient"
				.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupHEX_INFO, "Heat Exchanger Transient", "", "", "", "", "", "")
				.Tag = FORMOutput.GridTagSummary(6) 'For the help file...
				.Controls.Add(FORMOutput.GRDLST_Summary(6))
				.BackColor = System.Drawing.SystemColors.Control
			End With
			.TabPages.Add(tempTab) 'Add Heat Exchanger Output Tab.
		End With

		With FORMOutput.GRDLST_Summary(6)
			' Resets the grid to just the header row, so each AddItem below appends data row j in
			' the same order as the builders.
			.Rows = 1
			.Cols = i + 1
			.OutlineCol = 0
			.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
			For JctCount = 1 To index
				t = 0
				RowNum = ((JctCount - 1) * NumTimeSteps) + 1
				For j = RowNum To JctCount * NumTimeSteps

					'Draw the =NoSol stuff in the State Column.
                    solutionstatus = GetSpecCondAndStatus(ComponentData.objtypesEnum.objtypeHexSummary, JctRowFromTag(JctCount), 61, t)
					' Status 1 or 2 prefixes the label with the workspace's closed-junction
					' symbol.
					If solutionstatus = 1 Or solutionstatus = 2 Then
						StatusLabel = ComponentData.WorkspacePref.ClosedJctSymbol.ToString.Trim
					Else
						StatusLabel = ""
					End If
					StatusLabel = "    " & StatusLabel

					'Write the junction number and Time Column.
					.AddItem(StatusLabel & JctLabel(JctCount) & " " & AddParen(FORMOutput.CurrentTimeText(t, False), False) & vbTab & BulkTableStringList(j).ToString)

					.InitCellDataStructForRow(j)
					' Stores the junction index on the row for later lookups from the grid.
					.RowData(.Rows - 1) = JctRow(JctCount)

					' Only the t = 0 row of each junction is a subtotal, so it becomes the outline
					' node and the later times are its children.
					If t = 0 Then
						.IsSubtotal(.Rows - 1) = True
					Else
						.IsSubtotal(.Rows - 1) = False
					End If

					t = t + ComponentData.TransientControl.Frequency
				Next j
			Next JctCount

			Dim TimeIndex As Integer

			.DrawTopBorder(1, 0, 1, i, 1)
			' Draws separators above the first row of each junction block after the first one.
			' With 3 junctions and 11 times, this gives rows 12 and 23, plus row 1 drawn just
			' above.
			For TimeIndex = NumTimeSteps To (JctIndex - 1) * NumTimeSteps Step NumTimeSteps
				.DrawTopBorder(TimeIndex + 1, 0, TimeIndex + 1, i, 1)
			Next TimeIndex

			' No data rows were added, so the empty tab is removed.
			If (.Rows = 1) Then
				With FORMOutput
					RemoveTabFromTabStrip(.TAB_GeneralOutput, "Heat_Exchanger_Transient")
				End With

			Else
				.Row = 0
				.Col = 0
                GridText = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, "Heat Exchanger", "", "", "", "", "", "")
                GridText = GridText & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "")
                GridText = GridText & vbCrLf & AddParen(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", ""), False)
                .Text = GridText

				'Left Justify the First column (Title)
				SetGridColAlignment(FORMOutput.GRDLST_Summary(6), TextAlignEnum.LeftBottom, 0, 1, TextAlignEnum.CenterCenter)
				.AutoSizeCol(0)
				' The extra width leaves room for the closed-junction symbol.
				.ColWidth(0) = .ColWidth(0) + 20 'Add some space because of the symbol that may be there.

				'Cycle through the outputvariables and load their titles and unit column values.
				For t = 1 To ts
                    .Col = t
                    .Row = 0
					' WrapHeaders 0 gives single-line headers; any other value gives the
					' three-line form.
					If ComponentData.OutputData.WrapHeaders = 0 Then
						.Text = ComponentData.HexTransSumOutputParams(HexOutputParmList(t)).HeaderText(HexOutputUnits(t))
					Else
						.Text = ComponentData.HexTransSumOutputParams(HexOutputParmList(t)).HeaderText3Lines(HexOutputUnits(t))
					End If
					.AutoSizeCol(t)

					If Not ComponentData.HexTransSumOutputParams(HexOutputParmList(t)).TextOnlyOutput Then
						SetGridColAlignment(FORMOutput.GRDLST_Summary(6), TextAlignEnum.RightBottom, t, 1, TextAlignEnum.CenterTop) ' Right Align normal output.
					Else
						SetGridColAlignment(FORMOutput.GRDLST_Summary(6), TextAlignEnum.LeftBottom, t, 1, TextAlignEnum.CenterTop) ' Left Align text output.
					End If

					With ComponentData.HexTransSumOutputParams(HexOutputParmList(t))
						' index is reused here for the unit index, so it no longer holds the heat
						' exchanger count. Parameters with a negative UnitType have no units and
						' get -1.
						If Not .UnitType < 0 Then
							index = Units_Mod.GetUnitIndex(.UnitType, HexOutputUnits(t))
						Else
							index = -1
						End If
					End With

					.ColData(t) = index
                Next t

                ' Collapses every group, so at first only each junction's t = 0 row shows.
                CommonControls.CollapseEntireGrid(FORMOutput.GRDLST_Summary(6))

                ' Clears the selection and scrolls to the first data cell before the grid is
                ' shown.
                .Row = -1
                .Col = -1
                .TopRow = 1
                .LeftCol = 1
                .Visible = True

            End If
        End With

    End Sub 'DispGenHexTransientData
#End Region
End Module
