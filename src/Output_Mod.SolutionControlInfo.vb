' Formats solution settings for output and supports output-parameter lookups, working from shared
' module-level data (SolutionData, SystemData and the per-type output parameter arrays) rather
' than passed-in state. GeneralSolutionControlInfo writes the convergence tolerances, relaxation
' settings, balance switches and temperature limits into a ListBox as translated lines.
' LoadOutputUnitsCombo depends on OutputParamOfType to find a parameter's unit type before filling
' a unit combo. RemoveAppDefaultGaps renumbers AppDefault values, and IsHeatTransferModeled maps
' the SystemData property mode to a yes/no answer.
#Region "Imports"
Imports System.Drawing

#End Region

Partial Module Output_Mod

    ''' <summary>
    ''' Appends lines to List1 and never clears it, so the caller controls what comes before.
    ''' RelaxVal and FlowToleranceVal default to -1, so their extra note lines appear only when a
    ''' caller passes a value above zero.
    ''' </summary>
    Friend Sub GeneralSolutionControlInfo(ByRef List1 As ListBox, Optional ByRef RelaxVal As Single = -1, Optional ByRef FlowToleranceVal As Single = -1)

        With List1

            ' The blank item separates this block from whatever the list already holds.
            .Items.Add(" ")
            ' Each tolerance block follows the same pattern. An absolute-only setting shows the
            ' absolute value with its display unit, and a relative-only setting shows the relative
            ' value. The two combined types add a second line with the relative value, prefixed by
            ' an upper-cased translated conjunction. A type not matched by any Case adds no line.
            Select Case SolutionData.PressureType
                Case FathomEnums.Solution_Convergence_Tolerance_Type.Pressure
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pressure/Head Tolerance") & "= " & ToSTR(SolutionData.AbsPressure) & " " & GetCustomDisplayUnit(SolutionData.PressureUnits.Trim()))
                Case FathomEnums.Solution_Convergence_Tolerance_Type.Relative
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pressure/Head Tolerance") & "= " & ToSTR(SolutionData.RelPressure) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))
                Case FathomEnums.Solution_Convergence_Tolerance_Type.AbsoluteAndRelative
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pressure/Head Tolerance") & "= " & ToSTR(SolutionData.AbsPressure) & " " & GetCustomDisplayUnit(SolutionData.PressureUnits.Trim()))
                    .Items.Add(ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Or")) & " = " & ToSTR(SolutionData.RelPressure) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))
                Case FathomEnums.Solution_Convergence_Tolerance_Type.AbsoluteOrRelative
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pressure/Head Tolerance") & "= " & ToSTR(SolutionData.AbsPressure) & " " & GetCustomDisplayUnit(SolutionData.PressureUnits.Trim()))
                    .Items.Add(ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "And")) & " = " & ToSTR(SolutionData.RelPressure) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))
            End Select

            ' Flow uses the same enum as pressure, so the member named Pressure serves as the
            ' absolute-only case here.
            Select Case SolutionData.FlowType
                Case FathomEnums.Solution_Convergence_Tolerance_Type.Pressure
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow Rate Tolerance") & "= " & ToSTR(SolutionData.AbsFlow) & " " & GetCustomDisplayUnit(SolutionData.FlowUnits.Trim()))
                Case FathomEnums.Solution_Convergence_Tolerance_Type.Relative
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow Rate Tolerance") & "= " & ToSTR(SolutionData.RelFlow) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))
                Case FathomEnums.Solution_Convergence_Tolerance_Type.AbsoluteAndRelative
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow Rate Tolerance") & "= " & ToSTR(SolutionData.AbsFlow) & " " & GetCustomDisplayUnit(SolutionData.FlowUnits.Trim()))
                    .Items.Add(ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Or")) & " = " & ToSTR(SolutionData.RelFlow) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))
                Case FathomEnums.Solution_Convergence_Tolerance_Type.AbsoluteOrRelative
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow Rate Tolerance") & "= " & ToSTR(SolutionData.AbsFlow) & " " & GetCustomDisplayUnit(SolutionData.FlowUnits.Trim()))
                    .Items.Add(ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "And")) & " = " & ToSTR(SolutionData.RelFlow) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))
            End Select
            ' This is placed after the flow tolerance lines so the note reads as part of them. The
            ' value is formatted in scientific notation, for example 0.0001 becomes "1.0E-04". It
            ' is handed to GetLangString together with the text that carries the xxxx marker.
            If FlowToleranceVal > 0 Then .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Relative flow tolerance lowered to xxxx because relaxation was reduced automatically.", Format(FlowToleranceVal, "0.0#####E+00")))

            ' The same pattern is applied to the temperature/enthalpy tolerance, with its own
            ' absolute value, relative value and units.
            Select Case SolutionData.TemperatureEnthalpyType
                Case FathomEnums.Solution_Convergence_Tolerance_Type.Pressure
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Temperature Tolerance") & "= " & ToSTR(SolutionData.AbsTemperatureEnthalpy) & " " & GetCustomDisplayUnit(SolutionData.TemperatureEnthalpyUnits.Trim()))
                Case FathomEnums.Solution_Convergence_Tolerance_Type.Relative
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Temperature Tolerance") & "= " & ToSTR(SolutionData.RelTemperatureEnthalpy) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))
                Case FathomEnums.Solution_Convergence_Tolerance_Type.AbsoluteAndRelative
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Temperature Tolerance") & "= " & ToSTR(SolutionData.AbsTemperatureEnthalpy) & " " & GetCustomDisplayUnit(SolutionData.TemperatureEnthalpyUnits.Trim()))
                    .Items.Add(ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Or")) & " = " & ToSTR(SolutionData.RelTemperatureEnthalpy) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))
                Case FathomEnums.Solution_Convergence_Tolerance_Type.AbsoluteOrRelative
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Temperature Tolerance") & "= " & ToSTR(SolutionData.AbsTemperatureEnthalpy) & " " & GetCustomDisplayUnit(SolutionData.TemperatureEnthalpyUnits.Trim()))
                    .Items.Add(ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "And")) & " = " & ToSTR(SolutionData.RelTemperatureEnthalpy) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "relative change"))
            End Select

            ' Automatic relaxation prints "(Automatic)" instead of a number. This means
            ' FlowRelaxation is not shown in that mode.
            If SolutionData.RelaxationType = FathomEnums.TriState.Automatic Then
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow Relaxation") & "=  (" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Automatic") & ")")
            Else
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow Relaxation") & "= " & ToSTR(SolutionData.FlowRelaxation))
            End If

            ' Up to five decimals are kept, for example 0.123456 is shown as "0.12346" and 0.25 as
            ' "0.25".
            If RelaxVal > 0 Then
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow relaxation automatically lowered to xxxx", Format(RelaxVal, "0.0####")))
            End If

            ' One RelaxationType setting governs both the flow and pressure relaxation lines, so
            ' they are always both automatic or both numeric.
            If SolutionData.RelaxationType = FathomEnums.TriState.Automatic Then
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pressure Relaxation") & "=  (" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Automatic") & ")")
            Else
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Pressure Relaxation") & "= " & ToSTR(SolutionData.PressureRelaxation))
            End If
            ' Only a disabled balance produces a line, and an enabled balance adds nothing.
            If SolutionData.FlowBalance = False Then .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Global Mass Balance Disabled"))
            If SolutionData.EnergyBalance = False Then .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Global Energy Balance Disabled"))

            ' Both limits share one unit field, so without valid units neither limit is shown.
            ' Each limit is also skipped when its value is zero or below.
            If UnitsExist(SolutionData.MaxMinTemperatureLimitUnits) = True Then
                If SolutionData.MaxTemperatureLimit > 0 Then .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Maximum Temperature Limit") & "= " & ToSTR(SolutionData.MaxTemperatureLimit) & " " & GetCustomDisplayUnit(7, SolutionData.MaxMinTemperatureLimitUnits))
                If SolutionData.MinTemperatureLimit > 0 Then .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Minimum Temperature Limit") & "= " & ToSTR(SolutionData.MinTemperatureLimit) & " " & GetCustomDisplayUnit(7, SolutionData.MaxMinTemperatureLimitUnits))
            End If

        End With

    End Sub

    ''' <summary>
    ''' The title is the application name followed by " Model".
    ''' </summary>
    Friend Function GetDefaultTitle() As String
        Return RENVEVIAAppName & " Model"
    End Function

    Friend Sub LoadOutputUnitsCombo(ByRef Combo As AFTUnitComboBox, ByRef ObjType As objtypesEnum, ByVal Index As Integer, ByVal Units As String)

        ' In EXE_Mode, any runtime error in this routine is skipped and execution continues at the
        ' next statement.
        If EXE_Mode = True Then On Error Resume Next

        Combo.BindStart()
        Combo.BindEnd()

        Dim Param As New OutputParameter
        Param = OutputParamOfType(ObjType, Index)

        With Param
            ' A UnitType of -1 leaves the combo without loaded units. The method returns before
            ' any list is loaded or selection made.
            If .UnitType = -1 Then Exit Sub
            LoadUnitsInCombo(Combo, .UnitType)
            ' The requested Units is selected only when UnitsExist accepts it. Otherwise no
            ' selection change is made after loading.
            If UnitsExist(Units) Then Change_ComboBox_ListIndex(Combo, Units)
        End With

    End Sub

    ''' <summary>The output parameter Index of ObjType's parameter catalogue.</summary>
    Friend Function OutputParamOfType(ByVal ObjType As objtypesEnum, ByVal Index As Integer) As OutputParameter
        Dim Param As New OutputParameter
        ' An ObjType without a Case returns the freshly created, unfilled OutputParameter. Index
        ' must lie within the bounds of the chosen array, or the array access fails.
        Select Case ObjType
            Case objtypesEnum.objtypePipe : Param = PipeOutputParams(Index)
            Case objtypesEnum.objtypePipeTransient : Param = PipeTransOutputParams(Index)
            Case objtypesEnum.objtypeJct : Param = JctOutputParams(Index)
            Case objtypesEnum.objtypeJctTransient : Param = JctTransOutputParams(Index)
            Case objtypesEnum.objtypePumpSummary : Param = PumpSumOutputParams(Index)
            Case objtypesEnum.objtypePumpTransient : Param = PumpTransSumOutputParams(Index)
            Case objtypesEnum.objtypeValveSummary : Param = ValveSumOutputParams(Index)
            Case objtypesEnum.objtypeValveTransient : Param = ValveTransSumOutputParams(Index)
            Case objtypesEnum.objtypeHexSummary : Param = HexSumOutputParams(Index)
            Case objtypesEnum.objtypeHexTransient : Param = HexTransSumOutputParams(Index)
            Case objtypesEnum.objtypeTankSummary : Param = TankSumOutputParams(Index)
            Case objtypesEnum.objtypeTankTransient : Param = TankTransSumOutputParams(Index)
            Case objtypesEnum.objtypeForceSet : Param = ForceSumOutputParams(Index)
        End Select
        Return Param
    End Function

    ''' <summary>
    ''' Renumbers AppDefault values in the 1-based array so the positive values form a run with no
    ''' gaps. For example, values 1, 3, 5 give HighestValue 5. At j=4 nothing matches, so 5 becomes
    ''' 4. At j=3 a match exists. At j=2 nothing matches, so 3 becomes 2 and 4 becomes 3, ending
    ''' with 1, 2, 3. Entries sharing a value keep sharing it, and values of zero or below are never
    ''' changed. Element 0 is not examined.
    ''' </summary>
    Private Sub RemoveAppDefaultGaps(ByRef NumParams As Integer, ByRef TempOutputParam() As OutputParameter)

        Dim i As Integer, j As Integer
        Dim HighestValue As Integer = 0

        For i = 1 To NumParams
            If TempOutputParam(i).AppDefault > HighestValue Then HighestValue = TempOutputParam(i).AppDefault
        Next i

        Dim TempBool As Boolean
        ' Working from the top down means each shift only touches values above j, which have
        ' already been checked. The checks for smaller j therefore see an unchanged set.
        For j = HighestValue To 1 Step -1
            TempBool = False

            For i = 1 To NumParams
                If TempOutputParam(i).AppDefault = j Then
                    TempBool = True
                    Exit For
                End If
            Next i

            ' A value j used by no entry is a gap, so every value above it moves down by one to
            ' close it.
            If TempBool = False Then
                For i = 1 To NumParams
                    If TempOutputParam(i).AppDefault > j Then TempOutputParam(i).AppDefault = TempOutputParam(i).AppDefault - 1
                Next i
            End If
        Next j

    End Sub

    Friend Function IsHeatTransferModeled() As Boolean

        ' Returns True for the AsLoaded and power-library callback modes and False for both fluid
        ' callback modes. Any other value is logged and falls through to the end of the function,
        ' which returns the Boolean default of False.
        Select Case SystemData.VariableProperties
            Case FathomEnums.VariableProperties.AsLoaded
                Return True
            Case FathomEnums.VariableProperties.PowerCallbackFromRENVEVIAPowerLibrary
                Return True
            Case FathomEnums.VariableProperties.FluidCallBackfromRENVEVIAMethods, FathomEnums.VariableProperties.FluidCallbackFromRENVEVIAModule
                Return False
            Case Else
                ' we should never get here
                WriteLog()
        End Select
    End Function

End Module
