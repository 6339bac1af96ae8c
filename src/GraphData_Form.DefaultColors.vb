Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    Public WithEvents cmb_ProfileParameters As CodeBase.AFTComboBox
    Public WithEvents cmb_ProfileParametersY2 As CodeBase.AFTComboBox

    'Variable used to keep track of which type of form is displayed in the
    'generic data form.  This property will be set from the GraphData Module.

    Private Sub SetDefaultColors(Optional ByRef NewSetsOnly As Boolean = False)

        With GlobalDeclarations.FORMGraph

            If Not NewSetsOnly Then
                If Me.mFormUsageType = formusageEnum.formusagePumpSystemCurve And Me.chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Checked Then
                End If
            Else
            End If

        End With
    End Sub

    Private Sub ApplyLabelsToGraph()

        With GlobalDeclarations.FORMGraph

            If DirtyGraphTitle Then
                ' Titles are capped at 80 characters. An 80-character title is kept whole; a
                ' 95-character one keeps its first 80.
                If TempGraphTitle.Length <= 80 Then
                    CType(.GraphHeader, Title).Text = TempGraphTitle
                Else
                    CType(.GraphHeader, Title).Text = TempGraphTitle.Substring(0, 80)
                End If
            End If

            If DirtyBottomTitle Then
                If TempBottomTitle.Length <= 80 Then
                    CType(.GraphAxisX.Title, Title).Text = TempBottomTitle
                Else
                    CType(.GraphAxisX.Title, Title).Text = TempBottomTitle.Substring(0, 80)
                End If
            End If

            If DirtyLeftTitle Then
                If TempLeftTitle.Length <= 80 Then
                    CType(.GraphAxisY.Title, Title).Text = TempLeftTitle
                Else
                    CType(.GraphAxisY.Title, Title).Text = TempLeftTitle.Substring(0, 80)
                End If
            End If

            If .GraphAxisY2 Is Nothing Then
                'Element does not exist
            Else 'Element does exist

                ' The right title has no dirty flag, so it is written whenever the Y2 axis exists.
                ' Nothing or empty is passed straight through instead of reaching Substring.
                If String.IsNullOrEmpty(TempRightTitle) OrElse TempRightTitle.Length <= 80 Then
                    CType(.GraphAxisY2.Title, Title).Text = TempRightTitle
                Else
                    CType(.GraphAxisY2.Title, Title).Text = TempRightTitle.Substring(0, 80)
                End If

                .GraphAxisY2.Title.Visibility = DevExpress.Utils.DefaultBoolean.True
            End If


            'procedure for naming Y2 for pv composite curve
            Try
                ' This overrides any right title set above. If GraphAxisY2 is Nothing here, the
                ' exception is caught and ignored, so no Y2 title is applied.
                If Me.FormUsageType = formusageEnum.formusagePumpSystemCurve And Me.chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Checked Then
                    'Set y2 axis to Efficiency (Percent)
                    CType(.GraphAxisY2.Title, Title).Text = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Efficiency", "", "", "", "", "", "")
                    CType(.GraphAxisY2.Title, Title).Text = CType(.GraphAxisY2.Title, Title).Text & " (Percent)"
                    .GraphAxisY2.Title.Visibility = DevExpress.Utils.DefaultBoolean.True
                Else

                End If
            Catch ex As Exception

            End Try


            ' Series k - 1 takes the legend title k of SetDefaultLegend, and a profile series its visibility.
            If DirtyLegend Then
                For k As Integer = 1 To Math.Min(Graphics.NumSetTitles.GetUpperBound(0), .GRA_Data.Series.Count)
                    .GRA_Data.Series(k - 1).LegendText = If(Graphics.NumSetTitles(k), "")
                    If mFormUsageType = formusageEnum.formusageGraphProfile Then .GRA_Data.Series(k - 1).Visible = Graphics.NumSetTitlesVisible(k)
                Next
            End If

            ' The legend is shown after every label update, whatever the flags.
            .GRA_Data.Legend.Visibility = DevExpress.Utils.DefaultBoolean.True

        End With
        Try

        Catch ex As Exception
            'just let it go if error
            MsgBoxtoErrorMsg(ex.ToString, Nothing, Nothing)
        End Try

    End Sub
    Private Function PumpCurveExists() As Boolean
        'This function checks if there is a link and then return if that link is a pump

        Dim Tid As Integer
        Dim ctr As Integer
        ' Starts True and stays True only if every selected junction has PumpType at or below
        ' None. Nothing selected also gives False.
        PumpCurveExists = True

        ' Index 0 reads the single list. Any other index, including -1 with no curve type chosen,
        ' reads the checked list.
        Select Case Me.cmb_PvSCurveType.SelectedIndex
            Case 0

                With Me.lst_PvSSinglePumps 'this page contains all analysis types

                    ' -1 means nothing is selected in the list.
                    If .SelectedIndex < 0 Then
                        PumpCurveExists = False
                    Else
                        ' The item Value is a junction tag. It must be mapped to a JctObj index
                        ' before lookup.
                        Tid = Workspace_Mod.JctIndexFromTag(CInt(Me.lst_PvSSinglePumps.Items(.SelectedIndex).Value))
                        If JctObj(Tid).JPump.PumpType > PumpTypeEnum.None Then
                            PumpCurveExists = False
                        End If
                    End If
                End With

            Case Else

                'loop and see if 1 or more selected
                If Me.chklst_PvSMultiplePumps.CheckedItems.Count = 0 Then
                    PumpCurveExists = False
                Else
                    'check if these are pumps.  This is forced.
                    With Me.chklst_PvSMultiplePumps
                        For ctr = 0 To .Items.Count - 1
                            If .GetItemChecked(ctr) Then 'this one is checked
                                Tid = Workspace_Mod.JctIndexFromTag(CInt(Me.chklst_PvSMultiplePumps.Items(ctr).Value))
                                If JctObj(Tid).JPump.PumpType > PumpTypeEnum.None Then
                                    PumpCurveExists = False
                                    ' Leaves at the first checked junction with a pump type, so
                                    ' the rest are not looked up.
                                    Exit Select
                                End If
                            End If
                        Next ctr
                    End With
                End If


        End Select

    End Function

    ''' <summary>
    ''' ForceActualSpeed or a controlling pump takes the solver speed. Otherwise the stored speed is
    ''' used, or 1 (100%). Or is not short-circuiting, so IsPumpControlling is always read.
    ''' </summary>
    Private Function GetPumpSpeedLocal(ByRef JctIndex As Integer, Optional ByRef ForceActualSpeed As Boolean = False) As Single
        'Purpose:
        'This function returns the current pump speed
        ' IF NOT CONTROLLING PUMP RETURN 1.0(100%) UNTIL GRAPHED SPEED NEW.
        'OUTPUT:
        '  rated percent from 0% to 100%, does not return control value

        If ForceActualSpeed Or GlobalDeclarations.JctObj(JctIndex).JPump.IsPumpControlling Then

            'Need to return the controlling speed, so call solve3.
            GetPumpSpeedLocal = SolveMod.GetPumpSpeed(JctIndex, False)
        Else
            ' The stored speed is used only when both PumpType and ControlType are None. Any other
            ' combination falls back to full speed.
            If GlobalDeclarations.JctObj(JctIndex).JPump.PumpType = PumpTypeEnum.None And GlobalDeclarations.JctObj(JctIndex).JPump.ControlType = PumpControlEnum.None Then
                'OK, use the specified speed

                GetPumpSpeedLocal = GlobalDeclarations.JctObj(JctIndex).JPump.Speed
            Else
                GetPumpSpeedLocal = 1
            End If
        End If

    End Function


    'Then add the parameters form the listing
    Private Sub LoadPipeProfileParametersIntoList()
        Dim ctr As Integer
        Dim UnitSystemIndex As Integer
        Dim UnitString As String
        Dim CurrentPipeList As Dictionary(Of Integer, String)
        Dim CurrentID As Integer
        Dim Langstring As String

        With Me.cmb_ProfileParameters 'this is the plain listing of items nothing special
            .AFTList.Clear()

            Me.tvw_ProfileParameters.ParametersClear()
            'Set the first parameter to be shown from the start when loading
            'up default.
            Me.tvw_ProfileParameters.AFTDefaultParameter = 6

            'Add the parameters to the treeview listing
            For ctr = 0 To Graphics.NumPipeProfileParameters - 1

                ' Description is the lookup key. The combo and the tree get the same text and the
                ' same index ctr, which keeps the two in step.
                Langstring = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(ctr).Description, "", "", "", "", "", "")
                .AFTListAdd(Langstring, ctr)

                'Save the unit type index
                UnitSystemIndex = ComponentData.PipeOutputParams(Graphics.PipeProfileParameters(ctr).InletPipeOutputType).UnitType

                ' The unit type index lets the tree link this parameter to the unit entries added
                ' below.
                Me.tvw_ProfileParameters.ParametersAdd(Langstring, ctr, UnitSystemIndex)

            Next ctr


        End With

        With Me.cmb_ProfileParametersY2
            .AFTList.Clear() 'seems that this methos calls start with AFT to remove ambiguity with VB.Net already built in items on controls.
            ' A value of -1 means no Y2 parameter. Real parameters use indexes 0 and up, so it
            ' cannot clash with one.
            .AFTListAdd("(none)", -1)
            For ctr = 0 To Graphics.NumPipeProfileParameters - 1
                .AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(ctr).Description, "", "", "", "", "", ""), ctr)
            Next ctr
        End With

        UnitString = ""
        CurrentPipeList = New Dictionary(Of Integer, String)

        'Fill the treeview with the units individually
        Me.tvw_ProfileParameters.UnitsClear()

        'Get the unique unit type indexes in the recordset
        For Each DataRecord As DataRow In Me.tvw_ProfileParameters.ParametersAndUnits.Tables(0).Rows
            ' Each row has its own Try, so a failing row only loses its units and the loop goes
            ' on. Rows whose column 1 is -1 carry no parameter and are skipped.
            Try

                'Based on whether what parameter is selected, set the appropriate list of units
                If DataRecord.Item(1) > -1 Then

                    'Save the unit type index
                    UnitSystemIndex = ComponentData.PipeOutputParams(Graphics.PipeProfileParameters(DataRecord.Item(1)).InletPipeOutputType).UnitType

                    'Save the current unit display settings for this unit type
                    If UnitSystemIndex >= 0 Then
                        UnitString = ComponentData.ParameterData.PreferredUnits(UnitSystemIndex)
                        Call GetCustomDisplayUnit(UnitSystemIndex, UnitString)

                        'Load the treeview with the unique units for the current selected parameter
                        CurrentPipeList = LoadPipeList(Graphics.PipeProfileParameters(DataRecord.Item(1)).InletPipeOutputType, UnitString)

                        'Insert the units into the treeview linked to the corresponding tag
                        For Each CurrentID In CurrentPipeList.Keys
                            ' Adds one unit entry per key of the pipe list, tagged with the unit
                            ' type it belongs to.
                            Me.tvw_ProfileParameters.UnitsAdd(CurrentPipeList.Item(CurrentID), CurrentID, UnitSystemIndex)
                        Next CurrentID
                    Else
                        UnitString = "None"
                    End If

                End If

            Catch ex As Exception
                'Probably there is no available pipe - no need to break the for loop
            End Try
        Next DataRecord

        'Set the current units which will be the check state of each pipe according to the unit type
        Me.tvw_ProfileParameters.CheckUnits()

        'Set the type of graph according to transient vs steady analysis
        If GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            'Set the type of graph
            Me.tvw_ProfileParameters.AFTShowMaximum = True
            ' Transient runs also show maximum, minimum and steady-state values.
            Me.tvw_ProfileParameters.AFTShowMinimum = True
            Me.tvw_ProfileParameters.AFTShowSteadyState = True
            Me.tvw_ProfileParameters.AFTShowDesignAlerts = True
        Else
            Me.tvw_ProfileParameters.AFTShowMaximum = False
            Me.tvw_ProfileParameters.AFTShowMinimum = False
            Me.tvw_ProfileParameters.AFTShowSteadyState = False
            ' Design alerts are shown for both transient and steady analyses.
            Me.tvw_ProfileParameters.AFTShowDesignAlerts = True
        End If

    End Sub

End Class
