' Fills the GSC variables grid on the output form with one row per applied variable: its number,
' object type, object, parameter, value and units. The grid is filled only when GSC access is set
' to use. When a time step is passed in or the analysis is not steady, each value is read for that
' step from the transient output file of the current scenario. Otherwise each variable's stored
' user value is shown. Each row is built as a tab-separated string and pasted across all six
' columns, then the headers are set and the columns sized. On setup the grid is hidden and placed
' on a new tab page; on update, redraw is turned off until the end.
Option Strict Off
Option Explicit On

Imports DevExpress.Utils
Imports DevExpress.XtraTab
Imports DevExpress.XtraEditors
Imports System.IO
Imports C1.Win.C1FlexGrid.Classic
Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports System.Text

Partial Module SolveMod

	''' <summary>
	''' SetupOutput True adds the grid to a new tab page, while False only refreshes its contents. A
	''' TimeStep of -1 means the current step is taken from whichever window is active. TimeStep is
	''' ByRef, so the caller's variable is overwritten.
	''' </summary>
	Friend Sub DispGenGSCVariables(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
		
		
		Dim Counter As Integer
		Dim Row As Integer
		Dim Col As Integer
		Dim RowCounter As Integer
		Dim TimeStamp As String
		Dim VariableValue As Double
		Dim VariableUnits As String
        Dim arr As List(Of StringBuilder)

        arr = New List(Of StringBuilder)
		
		If (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) Then
			'can display if hydraulics use gsc or if the network does not have gsc's
			
			'setup any time series variables
			Dim SVIndexIsValid As Boolean = False
			' Stays 0 if no output scenario matches the current scenario; the range check before
			' the file read then falls back to the stored value.
			Dim svindex As Integer = 0
            Dim NumCols As Integer
            NumCols = 6
			Dim Var As GSCVariable
			Dim GSCVarNum As Integer
			Dim TransObjType As TransObjTypeEnum
			
			' A transient lookup is prepared when a step is given or when the analysis is not
			' steady.
			If (TimeStep >= 0 Or FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady) Then
				'display transient data
				SVIndexIsValid = True
				For Counter = 1 To MSOutputNumScenarios
					If (MSOutputScenarioIndex(Counter) = ComponentData.ScenarioMgr.CurrentNumber) Then
						svindex = MSOutputTransFileIndex(Counter)
						'can assume that svindex is valid based on code in sub selscenario
						Exit For
					End If
				Next Counter
			Else
				'display steady state data only
				SVIndexIsValid = False
			End If
			
			' Steady analysis always clears the step, so cell (0,0) later shows only the
			' "Variable" heading with no time.
			If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady) Then
				TimeStep = -1
			ElseIf (TimeStep = -1 And SVIndexIsValid) Then
				'when TimeStep = -1 then displaying current time from cmbtime
				'must get current time here
				If (FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW) Then
					'animation mode
					TimeStep = FORMVisual.CurrentStep
				Else
					'selection mode
					TimeStep = FORMOutput.CurrentStep
				End If
				
			End If
			
			' One header row plus one row per applied variable; for example, 3 applied variables
			' give 4 rows, with data in rows 1 to 3.
			Dim NumVariables As Integer = (GSCManager.NumAppliedVariables(False) + 1)
			
			With FORMOutput.GRD_GSCVariables
				
				If (SetupOutput) Then
					'setting up the form
					.Redraw = RedrawSettings.flexRDDirect
					.Visible = False
				Else
					'updating the form
					.Redraw = RedrawSettings.flexRDNone
				End If
				.Rows = NumVariables
				
				' With only the header row, the grid is shrunk and disabled, and the sub returns
				' before any tab page is added. Redraw is restored here because the update path
				' turned it off.
				If (NumVariables = 1) Then
					'no variables applied
					.Height = 15 'just show heading when populating the output form
					.Enabled = False
					.Redraw = RedrawSettings.flexRDDirect
					Exit Sub
				End If

				' One builder per grid row, including header row 0, so a builder's index equals
				' its grid row; arr(0) stays empty.
				For counter = 0 To GSCManager.NumAppliedVariables(False)
                    arr.Add(New StringBuilder())
                Next

                .Cols = NumCols
				.Dock = DockStyle.Fill
				.InitAFTGrid(FORMOutput.Name, True)
				.Enabled = True
			End With
				
			If (SetupOutput) Then
				'tab page stuff
				Dim RENVEVIATab1 As AFTTab = FORMOutput.TAB_GeneralOutput
				RENVEVIATab1.Visible = False
				Dim NewTabPage As New AFTTabPage
				With NewTabPage
					.Name = "GSC_Variables"
					.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "GSC Variables", "", "", "", "", "", "")
					.Tag = "GSC Variables"
					.Controls.Add(FORMOutput.GRD_GSCVariables)
					.BackColor = System.Drawing.SystemColors.Control
				End With
				RENVEVIATab1.TabPages.Add(NewTabPage)
			End If
			
			If (GSCManager.NumAppliedVariables(False) > 0) Then
				RowCounter = 0
				' Every variable is scanned, but RowCounter advances only for applied ones. Grid
				' rows stay consecutive while GSCVarNum keeps each variable's own number.
				For GSCVarNum = 1 To GSCManager.NumVariables
					
					Var = GSCManager.VariableObj(GSCVarNum)
					With Var
						If (.Apply) Then
							RowCounter = RowCounter + 1
                            arr(RowCounter).Append(ToSTR(GSCVarNum))
							
							' A positive ObjectType is treated as a junction type index; zero or
							' negative is treated as a pipe.
							If (.ObjectType > 0) Then
                                'junction obj
                                arr(RowCounter).Append(VB.vbTab).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, ComponentData.JunctionTypeText(.ObjectType), "", "", "", "", "", ""))
                                arr(RowCounter).Append(VB.vbTab).Append(JctObj(.ObjectIndex).NumberAndName(True, 2, True))
							Else
                                'link obj
                                arr(RowCounter).Append(VB.vbTab).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", ""))
                                arr(RowCounter).Append(VB.vbTab).Append(PipeObj(.ObjectIndex).NumberAndName(True, 2, True))
							End If
							
                            arr(RowCounter).Append(VB.vbTab).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, Optimization_Mod.GetGSCVarText(.ObjectType, .ParameterType), "", "", "", "", "", ""))
							If (SVIndexIsValid) Then
								' svindex must point inside the output scenario list; 0 from an
								' unmatched scenario lands in the stored-value branch.
								If (svindex > 0 And svindex <= MSOutputNumScenarios) Then
									'get value from SV file
									TransObjType = TransObjTypeEnum.TransObjTypeVariable
									' The value is requested in the variable's user units, the
									' same units written to the Units column.
									VariableValue = MSOutputTransFile(svindex).GetSingleValue(TransObjType, GSCVarNum, 1, 0, TimeStep, CStr(.VariableUserUnits), False, 0)
								Else
									'no SV file, use stored value
									VariableValue = .VariableValueUser
								End If
							Else
								'no SV file, use stored value
								VariableValue = .VariableValueUser
							End If
                            arr(RowCounter).Append(VB.vbTab).Append(FormattedNumber(VariableValue, VariableValue, VariableValue, -1))
                            arr(RowCounter).Append(VB.vbTab)
                            VariableUnits = CStr(.VariableUserUnits)
							' When the unit string is not recognised, the Units cell gets special
							' output text instead of a unit label.
							If (UnitsExist(VariableUnits)) Then
                                arr(RowCounter).Append(GetCustomDisplayUnit(VariableUnits))
							Else
                                arr(RowCounter).Append(GetSpecialOutputText(GetSpecialOutputFlags(3, False)))
							End If
							' RowData ties each grid row back to its variable number, because rows
							' skip unapplied variables.
							FORMOutput.GRD_GSCVariables.RowData(RowCounter) = GSCVarNum
						End If
					End With
					
				Next GSCVarNum
			End If
			
			
            Err.Clear()

            Dim grd As AFTGrid = FORMOutput.GRD_GSCVariables
            ' Setting the selection to columns 0 through 5 and assigning Clip splits each
            ' tab-separated string into six cells. Field order must therefore match the header
            ' columns set below.
            For RowCounter = 1 To NumVariables - 1
                grd.InitCellDataStructForRow(RowCounter)

                grd.Row = RowCounter
                grd.RowSel = RowCounter
                grd.Col = 0
                grd.ColSel = NumCols - 1
                grd.Clip = arr(RowCounter).ToString

            Next RowCounter


            Row = 0
			Col = 0
			' Column 0's header is written later, because its text depends on whether a time step
			' is shown.
			SetGridColAlignment(FORMOutput.GRD_GSCVariables, TextAlignEnum.CenterBottom, Col, 1, TextAlignEnum.CenterCenter)
			Col = 1
			grd.TextMatrix(Row, Col) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Object", "", "", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Type", "", "", "", "", "", "")
			SetGridColAlignment(FORMOutput.GRD_GSCVariables, TextAlignEnum.LeftBottom, Col, 1, TextAlignEnum.CenterTop)
			Col = 2
			grd.TextMatrix(Row, Col) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Object", "", "", "", "", "", "")
			SetGridColAlignment(FORMOutput.GRD_GSCVariables, TextAlignEnum.LeftBottom, Col, 1, TextAlignEnum.CenterTop)
			Col = 3
			grd.TextMatrix(Row, Col) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Parameter", "", "", "", "", "", "")
			SetGridColAlignment(FORMOutput.GRD_GSCVariables, TextAlignEnum.LeftBottom, Col, 1, TextAlignEnum.CenterTop)
			Col = 4
			grd.TextMatrix(Row, Col) = "Value"
			SetGridColAlignment(FORMOutput.GRD_GSCVariables, TextAlignEnum.RightBottom, Col, 1, TextAlignEnum.CenterTop)
			Col = 5
			grd.TextMatrix(Row, Col) = "Units"
			SetGridColAlignment(FORMOutput.GRD_GSCVariables, TextAlignEnum.LeftBottom, Col, 1, TextAlignEnum.CenterTop)
            Dim GrdColAut As Integer = grd.Cols - 1
            For Col = 1 To GrdColAut
                grd.AutoSizeCols()
            Next Col

            grd.Row = 0
            grd.Col = 0
            ' For a transient step the heading stacks three lines: "Time:", the step's time text,
            ' and "Variable".
            If (TimeStep < 0) Then
                grd.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Variable", "", "", "", "", "", "")
            Else
                TimeStamp = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "") & ":"
                TimeStamp = TimeStamp & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False)
                TimeStamp = TimeStamp & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Variable", "", "", "", "", "", "")
                grd.Text = TimeStamp
            End If
            Dim RowNum As Integer = NumVariables - 1
            For Row = 1 To RowNum
                grd.Row = Row
            Next Row
            grd.AutoSizeCol(0)
            ' Clears the current cell and scrolls so the first data row and first data column are
            ' at the top left.
            grd.Row = -1
            grd.Col = -1
            grd.TopRow = 1
            grd.LeftCol = 1

			' Only the update path turned redraw off, so only it turns redraw back on here.
			If Not SetupOutput Then
				FORMOutput.GRD_GSCVariables.Redraw = RedrawSettings.flexRDDirect
			End If
		End If
		
	End Sub
End Module
