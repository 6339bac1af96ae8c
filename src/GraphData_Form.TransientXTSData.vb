Option Compare Text

#Region "Imports"

Imports System.ComponentModel
Imports System.Resources
Imports System.Text
Imports EGIS.ShapeFileLib
Imports DevExpress.XtraCharts
Imports DevExpress.XtraSpreadsheet
Imports System.Web.UI.WebControls
Imports C1.Win.C1Report

#End Region 'Imports

Partial Friend Class GraphData_Form
	Inherits System.Windows.Forms.Form

#Region "Variables"

	'Design alert exists and description variables for Trans PWD graphing
	'Default values for Y1 axis
	'Default values for Y2 axis

	Public WithEvents cmb_XTSYUnits As AFTUnitComboBox
	Public WithEvents cmb_XTSXUnits As AFTUnitComboBox
	Public WithEvents opt_XTSTimeRange_AllTimes As System.Windows.Forms.RadioButton
	Public WithEvents txt_XTSTimeRangeStop As System.Windows.Forms.TextBox
	Public WithEvents txt_XTSTimeRangeStart As System.Windows.Forms.TextBox
	Public WithEvents chklst_XTSObjects As AFTCheckedListBox
	Public WithEvents chk_XTSDesignAlerts As System.Windows.Forms.CheckBox
	Public WithEvents cmb_XTSTypes As AFTComboBox
	Public WithEvents cmb_XTSParameterY As AFTComboBox
	Public WithEvents cmb_XTSY2Units As AFTUnitComboBox

#End Region 'Variables

#Region "Procedures"

	'This procedure shows transient XTS data
	Private Sub Show_TransientXTSData(ByRef ErrorFlag As Boolean, ByVal Y2 As Boolean, ByVal ScenarioIdx As Integer, ByVal FirstScenario As Boolean)
		Dim tempvalue As Single
		Dim tempvalue2 As String
		Dim V1 As Single
		Dim V2 As Single
		Dim V4 As Single
		Dim UnitsInfoStr As String
		Dim i As Integer
		Dim j As Integer
		Dim Point As Integer
		Dim tmpPointArray(1) As Single
		Dim NPoints As Integer
		Dim TimeStep As Single
		Dim StartTime As Single
		Dim StopTime As Single
		Dim TitleStr As String
		Dim ObjectCount As Integer
		Dim SeriesNumber As Integer
		Dim Col As Integer
		Dim StartIndex As Integer
		Dim TransPWDParameter As OutputParameter
		Dim PData_Vector As Single(,) 'Plotting data (x)
		Dim DAData_Vector As Single(,) 'Plotting data (y)
		Dim Obj As ComponentData.objtypesEnum 'Object Types
		Dim TransObjType As GlobalDeclarations.TransObjTypeEnum
		Dim ConversionConstant As Single
		Dim OffsetConstant As Single
		Dim ValueAdjust As Single
		Dim Loc_Idx As Integer 'local, object Index
		Dim Loc_Idx_Other As Integer 'local, other object Index Values
		Dim Tag As Integer 'object Tag
		Dim design_alert_checking_flag As Boolean
		Dim transition_flag As Boolean
		Dim max_design_alert_check_unchecked As Boolean
		Dim min_design_alert_check_unchecked As Boolean
		Dim max_design_alert_value As Single
		Dim min_design_alert_value As Single
		Dim max_other_design_alert_value As Single
		Dim min_other_design_alert_value As Single
		Dim a_design_alert_exists_index As Integer
		Dim idx_ As Integer
		Dim d_i As Integer
		Dim ret As Boolean

		Dim mydadata() As Single

		Dim ObjTypeText As String
		Dim msgbuilder As StringBuilder = New StringBuilder
		Dim Param As Integer

		'Set the Series number for a transient time series (multiple scenarios comparison)
		'Single scenario will have a series number of 1
		SeriesNumber = 1

		'Get the selected Object Type
		Obj = cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value
		ObjTypeText = GetObjectTypeText(Obj)

		' ErrorFlag is set only by these two checks. Both show a message and leave before the file
		' is opened.
		If chklst_XTSObjects.CheckedItems.Count = 0 Then
			msgbuilder.Append("No ").Append(ObjTypeText).Append(" specified. Cannot produce graph.")
			MsgBoxtoErrorMsg(msgbuilder.ToString, Nothing, Nothing)
			ErrorFlag = True
			Exit Sub
		End If

		If cmb_XTSParameterY.SelectedIndex = -1 Then
			msgbuilder.Append("No parameters are specified. Cannot produce graph.")
			MsgBoxtoErrorMsg(msgbuilder.ToString, Nothing, Nothing)
			ErrorFlag = True
			Exit Sub
		End If

		'Set Chart Headers 
		SetDefaultLabels()

		'Set Chart Default Values
		Dim YMax As Single = -1.0E+31
		' These start as sentinels so the first plotted value replaces them.
		Dim YMin As Single = 1.0E+31
		'Get X - Units Value
		V4 = Convert_From_seconds(cmb_XTSXUnits.AFTListSelectedNameText) 'need time in seconds

		' Every path after this point must close the file. The early exits above happen before it
		' is opened.
		TransOutFile.OpenFile(False, ScenarioIdx, False)
		StartTime = TransOutFile.GetStartTimeSecondsForData
		StopTime = TransOutFile.GetStopTimeSecondsForData
		TimeStep = TransOutFile.GetTimeStepSecondsForData
		NPoints = TransOutFile.GetFrequencyForData

		'Get start time (seconds)
		If opt_XTSTimeRange_AllTimes.Checked Then
			V1 = StartTime
			V2 = StopTime
		Else
			' The entered times are in the chosen X units, and dividing by V4 gives seconds. If V4
			' is 1/60, an entry of 5 becomes 300 seconds.
			V1 = CommonNumbers.CSingle(txt_XTSTimeRangeStart.Text, False, False) / V4
			V2 = CommonNumbers.CSingle(txt_XTSTimeRangeStop.Text, False, False) / V4
			If V1 > V2 Then tempvalue = V1 : V1 = V2 : V2 = tempvalue
			' Requested times are put in order, then clamped to the range stored in the file.
			If V1 < StartTime Then V1 = StartTime
			If V2 > StopTime Then V2 = StopTime
		End If
		StartIndex = TransOutFile.GetNearestTimeStepInFile(V1)
		' The point count below is (EndIndex - StartIndex) / NPoints + 1, rounded. For example,
		' indices 0 to 100 with a frequency of 10 give 11 points.
		Dim EndIndex As Integer = TransOutFile.GetNearestTimeStepInFile(V2)

		'Determine the maximum number of points in range
		Dim NPointsData As Integer = CommonNumbers.NearLong((EndIndex - StartIndex) / NPoints + 1, False)

		'Get total number of objects 
		ObjectCount = chklst_XTSObjects.CheckedItems.Count

		If Y2 Then
			'Get parameter
			Param = cmb_XTSParameterY2.Items(cmb_XTSParameterY2.SelectedIndex).value
			TitleStr = cmb_XTSParameterY2.Items(cmb_XTSParameterY2.SelectedIndex).Name 'get parameter name
		Else
			'Get parameter
			Param = cmb_XTSParameterY.Items(cmb_XTSParameterY.SelectedIndex).value
			TitleStr = cmb_XTSParameterY.Items(cmb_XTSParameterY.SelectedIndex).Name 'get parameter name
		End If

		'Get the 2D position
		Select Case Obj
			Case ComponentData.objtypesEnum.objtypePipeTransient
				TransObjType = GlobalDeclarations.TransObjTypeEnum.TransObjTypePipe
				TransPWDParameter = PipeTransOutputParams(Param) 'grab the TransPWD output param object 
			Case ComponentData.objtypesEnum.objtypeJctTransient
				TransObjType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeJct
				TransPWDParameter = JctTransOutputParams(Param) 'grab the TransPWD output param object 
			Case ComponentData.objtypesEnum.objtypePumpTransient
				TransObjType = GlobalDeclarations.TransObjTypeEnum.TransObjTypePump
				TransPWDParameter = PumpTransSumOutputParams(Param) 'grab the TransPWD output param object 
			Case ComponentData.objtypesEnum.objtypeValveTransient
				TransObjType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeValve
				TransPWDParameter = ValveTransSumOutputParams(Param) 'grab the TransPWD output param object 
			Case ComponentData.objtypesEnum.objtypeHexTransient
				TransObjType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeHex
				TransPWDParameter = HexTransSumOutputParams(Param) 'grab the TransPWD output param object 
			Case ComponentData.objtypesEnum.objtypeTankTransient
				TransObjType = GlobalDeclarations.TransObjTypeEnum.TransObjTypeTank
				TransPWDParameter = TankTransSumOutputParams(Param) 'grab the TransPWD output param object 
		End Select
		' Only gauge pressure and temperature set a nonzero offset; every other case leaves it at
		' 0.
		OffsetConstant = 0 'added for unit-less props
		If Y2 Then
			If cmb_XTSY2Units.SelectedIndex = -1 Then
				UnitsInfoStr = ""
			Else
				'Get the unit 
				UnitsInfoStr = cmb_XTSY2Units.AFTListSelectedNameText()

			End If
		Else
			If cmb_XTSYUnits.SelectedIndex = -1 Then
				UnitsInfoStr = ""
			Else
				'Get the unit 
				UnitsInfoStr = cmb_XTSYUnits.AFTListSelectedNameText()
			End If
		End If
		'Get conversion constants for conversion 
		With TransPWDParameter
			Select Case .UnitType
				' A negative unit type that still uses units jumps to PropNAD, which closes the
				' file and plots nothing without setting ErrorFlag.
				Case Is < 0 'unit-less prop
					If .UsesUnits = False Then
						ConversionConstant = 1
						OffsetConstant = 0 'no offset
					Else
						GoTo PropNAD
					End If
				Case 6 'Pressure units
					If IsPressAbsolute(UnitsInfoStr) Then
						' Stored pressures are converted from psia, so an absolute unit needs only
						' a factor.
						ConversionConstant = ConvertPressure(1, "psia", UnitsInfoStr, -1)
					Else 'convert unit string to string/single values
						' For a gauge unit, the factor uses the absolute unit returned by
						' CnvToAbsPress, and the offset 1 - tempvalue moves the result onto the
						' gauge scale.
						ValueAdjust = 1
						CnvToAbsPress(ValueAdjust, UnitsInfoStr, tempvalue, tempvalue2)
						ConversionConstant = ConvertPressure(1, "psia", tempvalue2, -1)
						OffsetConstant = 1 - tempvalue
					End If
				Case 7 'Temperature units
					' Temperature needs both a factor and an offset, so both come from one call.
					GetTemperatureConversionConstants(UnitsInfoStr, ConversionConstant, OffsetConstant)
				Case Else 'other units
					' Other families convert from the family's base unit to the chosen unit, with
					' no offset.
					ConversionConstant = GetConversionFactor(.UnitType, UnitFamily(.UnitType).BaseUnit, UnitsInfoStr) 'need to use UnitsInfoStr
					OffsetConstant = 0 'no offset
			End Select
		End With

		'Plot the limits
		Dim str0 As String = ""
		Dim str1 As String = ""

		'Check if design alert exists before plotting the data.
		'Will need to add the series to handle multiple plots as
		'we cannot over plot on the same y axis.

		'Check to see if any object has a design alert.
		'if they have a design alert, find the first one that exists stop there.
		For a_design_alert_exists_index = 0 To chklst_XTSObjects.CheckedItems.Count - 1
			' This finds the first checked object with a max or min limit. If none has one, d_i
			' stays 0 and both flags end False, so no limit rows are added.
			Tag = chklst_XTSObjects.CheckedItems.Item(a_design_alert_exists_index).value
			If Obj = ComponentData.objtypesEnum.objtypePipeTransient Then
				'Set the index for selected Pipe
				Loc_Idx = PipeIndexFromTag(Tag)
				' Only pipes use the pipe lookup. Every other object type is looked up as a
				' junction here and in the loop below.
				max_design_alert_check_unchecked = PipeObj(Loc_Idx).DesignAlertExists_FathomArrow(ConvertPipeOutputParametersGraphProfileEnum(Param), MaxMinEnum.MaxFlag, max_design_alert_value, str0)
				min_design_alert_check_unchecked = PipeObj(Loc_Idx).DesignAlertExists_FathomArrow(ConvertPipeOutputParametersGraphProfileEnum(Param), MaxMinEnum.MinFlag, min_design_alert_value, str1)
			Else
				'Set the index for selected Junction
				Loc_Idx = JctIndexFromTag(Tag)
				'Trans PWD Junction design alert check
				max_design_alert_check_unchecked = JctObj(Loc_Idx).DesignAlertExists_FathomArrow(Obj, Param, MaxMinEnum.MaxFlag, max_design_alert_value, str0)
				min_design_alert_check_unchecked = JctObj(Loc_Idx).DesignAlertExists_FathomArrow(Obj, Param, MaxMinEnum.MinFlag, min_design_alert_value, str1)
			End If
			'If design alert exists, break out of the for loop (get the object index)
			If (max_design_alert_check_unchecked Or min_design_alert_check_unchecked) Then
				'Get the obejct index where the design alert exists
				d_i = a_design_alert_exists_index
				Exit For
			End If
		Next

		'
		'Now that we have found the first design alert, compare it with the rest
		'in the list.

		design_alert_checking_flag = False

		' The remaining objects are compared against the first one found with a limit. Items with
		' that same tag are skipped.
		For idx_ = d_i + 1 To chklst_XTSObjects.CheckedItems.Count - 1
			If Tag <> chklst_XTSObjects.CheckedItems.Item(idx_).value Then
				transition_flag = False
				ret = False
				If Obj = ComponentData.objtypesEnum.objtypePipeTransient Then
					'Set the index for selected Pipe
					Loc_Idx_Other = PipeIndexFromTag(CInt(chklst_XTSObjects.CheckedItems(idx_).value))
					transition_flag = PipeObj(Loc_Idx_Other).DesignAlertExists_FathomArrow(ConvertPipeOutputParametersGraphProfileEnum(Param), MaxMinEnum.MaxFlag, max_other_design_alert_value, "")
					ret = PipeObj(Loc_Idx_Other).DesignAlertExists_FathomArrow(ConvertPipeOutputParametersGraphProfileEnum(Param), MaxMinEnum.MinFlag, min_other_design_alert_value, "")
				Else
					'Set the index for selected Junction
					Loc_Idx_Other = JctIndexFromTag(CInt(chklst_XTSObjects.CheckedItems(idx_).value))
					transition_flag = JctObj(Loc_Idx_Other).DesignAlertExists_FathomArrow(Obj, Param, MaxMinEnum.MaxFlag, max_other_design_alert_value, "")
					ret = JctObj(Loc_Idx_Other).DesignAlertExists_FathomArrow(Obj, Param, MaxMinEnum.MinFlag, min_other_design_alert_value, "")
				End If

				'Determine if the design alert value is the same
				'If the values don't match throw error message because we cannot cross plot different design alerts
				If max_design_alert_check_unchecked = True And transition_flag = True Then
					' A mismatch counts only when both objects define that limit. An object
					' without the limit is not treated as different.
					If max_design_alert_value <> max_other_design_alert_value Then
						design_alert_checking_flag = True

					End If
				End If

				If min_design_alert_check_unchecked = True And ret = True Then
					If min_design_alert_value <> min_other_design_alert_value Then
						design_alert_checking_flag = True
					End If
				End If

				' Unchecking the box makes this condition false for every later object, so the
				' message appears at most once and no limit rows are added or filled below.
				If design_alert_checking_flag = True And chk_XTSDesignAlerts.Checked = True Then

					'Tell user that design alert values have to be the same to crossplot
					'no design alert annotations
					'no design alert plots
					'Clear the builder
					msgbuilder.Clear()
					If Obj = ComponentData.objtypesEnum.objtypePipeTransient Then
						msgbuilder.Append("Cannot cross-plot design alerts when there are multiple Pipes with different design alert values. Pipes ").Append(CommonStrings.ToSTR(PipeObj(Loc_Idx).Number)).Append(" and ").Append(CommonStrings.ToSTR(PipeObj(Loc_Idx_Other).Number)).Append(" have different values for ").Append(TitleStr).Append(".")
						ShowMessage(msgbuilder.ToString, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, , System.Windows.Forms.MessageBoxDefaultButton.Button1)
						chk_XTSDesignAlerts.CheckState = System.Windows.Forms.CheckState.Unchecked
					Else
						msgbuilder.Append("Cannot cross-plot design alerts when there are multiple Junctions with different design alert values. Junctions ").Append(CommonStrings.ToSTR(JctObj(Loc_Idx).Number)).Append(" and ").Append(CommonStrings.ToSTR(JctObj(Loc_Idx_Other).Number)).Append(" have different values for ").Append(TitleStr).Append(".")
						'Show message
						ShowMessage(msgbuilder.ToString, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, , System.Windows.Forms.MessageBoxDefaultButton.Button1)
						chk_XTSDesignAlerts.CheckState = System.Windows.Forms.CheckState.Unchecked
					End If

				End If

			End If
		Next

		'Increment number of objects
		If (chk_XTSDesignAlerts.CheckState = System.Windows.Forms.CheckState.Checked) Then
			' The row count must grow under the same conditions used at 390 onward, or the limit
			' rows would index past the array.
			If max_design_alert_check_unchecked = True Then
				'Increment
				ObjectCount = ObjectCount + 1
			End If
			If min_design_alert_check_unchecked = True Then
				'Increment
				ObjectCount = ObjectCount + 1
			End If
		End If
		' Rows run 1..ObjectCount and columns 1..NPointsData; row 0 and column 0 stay unused. With
		' 3 objects and both limits, rows 1-3 hold data, row 4 the max line and row 5 the min
		' line.
		ReDim PData_Vector(ObjectCount, NPointsData)
		ReDim DAData_Vector(ObjectCount, NPointsData)
		ReDim mydadata(NPointsData)
		'plot series
		Col = 0 ' we have to start at 0
		' Checked item i fills row i + 1. Any limit rows follow the last data row.
		For i = 0 To chklst_XTSObjects.CheckedItems.Count - 1
			Col = Col + 1 'increment column
			' The tag is taken from the item's display text up to the first tab, not from the item
			' value used in the limit checks.
			Tag = chklst_XTSObjects.CheckedItems.Item(i).name.ToString.Split(vbTab)(0) ' tag split here 
			Select Case Obj
				Case ComponentData.objtypesEnum.objtypePipeTransient
					Loc_Idx = TransOutFile.GetObjIndexFromTag(GlobalDeclarations.TransObjTypeEnum.TransObjTypePipe, Tag, 0)
				Case ComponentData.objtypesEnum.objtypeJctTransient
					Loc_Idx = TransOutFile.GetObjIndexFromTag(GlobalDeclarations.TransObjTypeEnum.TransObjTypeJct, Tag, 0)
				Case ComponentData.objtypesEnum.objtypePumpTransient
					Loc_Idx = TransOutFile.GetObjIndexFromTag(GlobalDeclarations.TransObjTypeEnum.TransObjTypePump, Tag, 0)
				Case ComponentData.objtypesEnum.objtypeHexTransient
					Loc_Idx = TransOutFile.GetObjIndexFromTag(GlobalDeclarations.TransObjTypeEnum.TransObjTypeHex, Tag, 0)
				Case ComponentData.objtypesEnum.objtypeValveTransient
					Loc_Idx = TransOutFile.GetObjIndexFromTag(GlobalDeclarations.TransObjTypeEnum.TransObjTypeValve, Tag, 0)
				Case ComponentData.objtypesEnum.objtypeTankTransient
					Loc_Idx = TransOutFile.GetObjIndexFromTag(GlobalDeclarations.TransObjTypeEnum.TransObjTypeTank, Tag, 0)
			End Select

			'Get the TransPWD prop values 
			TransOutFile.GetRangeValues(TransObjType, Loc_Idx, Param, Point, tmpPointArray, V1, V2, -1, -1, "None", True, True, mydadata)

			' Only NPointsData points are read below even when more were returned; the excess is
			' just logged.
			If Point > NPointsData Then WriteLog()

			'Build the cross-plot data
			For j = 1 To NPointsData
				Dim TmpX As Double = tmpPointArray(j)
				' Values not above the special output flag are plotted as 0 and still count toward
				' YMin and YMax.
				If TmpX > GetSpecialOutputFlags(0, True) Then
					'Unit-handling switch
					Select Case TransPWDParameter.UnitType
						Case 6 'pressure units
						Case Else
					End Select
					' Displayed value = offset + factor * stored value. With factor 2 and offset
					' -1, a stored 10 plots as 19.
					tempvalue = OffsetConstant + ConversionConstant * tmpPointArray(j)
				Else ' This code should not be activated since we limit freq at least by 1
					tempvalue = 0
				End If
				If tempvalue > YMax Then YMax = tempvalue
				If tempvalue < YMin Then YMin = tempvalue
				'Fill up the array
				PData_Vector(i + 1, j) = mydadata(j) * V4
				DAData_Vector(i + 1, j) = tempvalue

			Next j
		Next i

		If chk_XTSDesignAlerts.Checked = True Then
			'Store the count value
			Dim tempObjectCount As Integer = chklst_XTSObjects.CheckedItems.Count
			'if max design alert exists
			If max_design_alert_check_unchecked = True Then
				'If design alert is exists store the value for the global variables.
				If Y2 Then
					' These per-axis fields are written only when a limit exists. Otherwise values
					' from an earlier call remain.
					MaxDesignAlertExistsY2 = max_design_alert_check_unchecked
					If max_design_alert_check_unchecked Then
						MaxDesignAlertDescriptionY2 = str0
					Else
						MaxDesignAlertDescriptionY2 = ""
					End If
				Else
					MaxDesignAlertExistsY1 = max_design_alert_check_unchecked
					If max_design_alert_check_unchecked Then
						MaxDesignAlertDescriptionY1 = str0
					Else
						MaxDesignAlertDescriptionY1 = ""
					End If
				End If
				'Increment the column number
				tempObjectCount = tempObjectCount + 1

				' Limit values get the same factor and offset as the data, so they share the axis
				' units.
				tempvalue = OffsetConstant + ConversionConstant * max_design_alert_value

				'Store the values for the maximum design alert annotation.
				'Always increments with new data set
				If tempvalue > YMax Then YMax = tempvalue

				'Plot the max design alert values and pass to GraphObject
				'Instead of pushing the data back one, add the design alert value to the row of data, instead of just 0
				PData_Vector(tempObjectCount, 1) = V1 * V4
				' Each limit line is a flat segment from V1 to V2 in X units. Later columns repeat
				' the end point so the row has NPointsData points like the data rows.
				DAData_Vector(tempObjectCount, 1) = tempvalue

				PData_Vector(tempObjectCount, 2) = V2 * V4
				DAData_Vector(tempObjectCount, 2) = tempvalue
				'Fill the remaining points with the design alert value
				For j = 3 To NPointsData
					PData_Vector(tempObjectCount, j) = V2 * V4
					DAData_Vector(tempObjectCount, j) = tempvalue
				Next

			End If
			If min_design_alert_check_unchecked = True Then
				'If design alert is exists store the value for the global variables.
				If Y2 Then
					MinDesignAlertExistsY2 = min_design_alert_check_unchecked
					If min_design_alert_check_unchecked Then
						MinDesignAlertDescriptionY2 = str1
					Else
						MinDesignAlertDescriptionY2 = ""
					End If
				Else
					MinDesignAlertExistsY1 = min_design_alert_check_unchecked
					If min_design_alert_check_unchecked Then
						MinDesignAlertDescriptionY1 = str1
					Else
						MinDesignAlertDescriptionY1 = ""
					End If
				End If
				tempObjectCount = tempObjectCount + 1
				tempvalue = OffsetConstant + ConversionConstant * min_design_alert_value

				'Plot the min design alert values and pass to GraphObject
				'Instead of pushing the data back one, add the design alert value to the row of data, instead of just 0

				'Always increments with new data set
				If tempvalue > YMax Then YMax = tempvalue
				PData_Vector(tempObjectCount, 1) = V1 * V4
				DAData_Vector(tempObjectCount, 1) = tempvalue
				PData_Vector(tempObjectCount, 2) = V2 * V4
				DAData_Vector(tempObjectCount, 2) = tempvalue

				'Fill the remaining points with the design alert value
				For j = 3 To NPointsData
					PData_Vector(tempObjectCount, j) = V2 * V4
					DAData_Vector(tempObjectCount, j) = tempvalue
				Next
			End If
		End If
		If Y2 Then
			'plot the object type(s)
			FORMGraph.GraphGrTransObj.LoadChartGRY2(PData_Vector, DAData_Vector, SeriesNumber, True)
		Else
			'plot the object type(s)
			FORMGraph.GraphGrTransObj.LoadChartGR(PData_Vector, DAData_Vector, SeriesNumber, FirstScenario)
			FirstScenario = False
		End If
		'close the file
		TransOutFile.CloseFile(False)
		TransPWDParameter = Nothing
		' This exit keeps the normal path from falling into PropNAD and closing the file twice.
		Exit Sub 'No need to go further

' PropNAD is reached only from the unit-less branch above and closes the file opened earlier.
PropNAD: 'close the file
		TransOutFile.CloseFile(False)
		TransPWDParameter = Nothing
	End Sub

#End Region 'Procedures

End Class
